' Checks the theme by comparing the names of the font, format and color schemes in the work
' document's theme part with those in the answer document's, in that order, returning False on the
' first difference. A work theme or theme elements of Nothing fails before any comparison. Only
' the scheme names are compared, not the colors or fonts inside them.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
'''<summary>
'''4-03_作業_テーマを設定する
'''</summary>
'''<remarks></remarks>
Public Class Verifier4_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim themeOrigin As DocumentFormat.OpenXml.Drawing.Theme = WorkDocument.Document.MainDocumentPart.ThemePart.Theme
        If themeOrigin Is Nothing Then
            Return False
        End If
        Dim schemeOrigin As DocumentFormat.OpenXml.Drawing.ThemeElements = themeOrigin.ThemeElements
        If schemeOrigin Is Nothing Then
            Return False
        End If
        Dim themeTarget As DocumentFormat.OpenXml.Drawing.Theme = AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
        Dim schemeTarget As DocumentFormat.OpenXml.Drawing.ThemeElements = themeTarget.ThemeElements

        If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(schemeOrigin.FontScheme.Name, schemeTarget.FontScheme.Name) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(schemeOrigin.FormatScheme.Name, schemeTarget.FormatScheme.Name) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(schemeOrigin.ColorScheme.Name, schemeTarget.ColorScheme.Name) Then
            Return False
        End If
        Return True


    End Function
End Class
