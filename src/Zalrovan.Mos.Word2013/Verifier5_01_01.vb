' Checks that the work document's theme uses the same font, format and color schemes as the answer
' document's theme. Only the name attribute of each scheme is compared, so scheme contents are not
' inspected. A scheme carrying the expected name passes even if its fonts or colors were edited.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Office2013.Drawing
Imports Wp = DocumentFormat.OpenXml.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing


Public Class Verifier5_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' <para>「フォント」が「ファセット」であること。</para>
    ''' <para>「配色」が「アスペクト」であること。</para>
    ''' <para>「テーマのエフェクト」が「パン」であること。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workTheme As A.Theme = _
            WorkDocument.Document.MainDocumentPart.ThemePart.Theme
        If workTheme Is Nothing Then
            Return False
        End If
        Dim workThemeElements As A.ThemeElements = _
            workTheme.ThemeElements
        If workThemeElements Is Nothing Then
            Return False
        End If
        ' The answer theme and its elements are used without Nothing checks.
        Dim aswTheme As A.Theme = _
            AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
        Dim aswThemeElements As A.ThemeElements = _
            aswTheme.ThemeElements
        If Not IsSameVal_OpenXmlSimpleType( _
            workThemeElements.FontScheme.Name, _
            aswThemeElements.FontScheme.Name) Then
            Return False
        End If
        ' The format scheme holds the fill, line and effect styles, so its name stands for the
        ' chosen theme effects.
        If Not IsSameVal_OpenXmlSimpleType( _
            workThemeElements.FormatScheme.Name, _
            aswThemeElements.FormatScheme.Name) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType( _
            workThemeElements.ColorScheme.Name, _
            aswThemeElements.ColorScheme.Name) Then
            Return False
        End If

        Return True
    End Function

End Class
