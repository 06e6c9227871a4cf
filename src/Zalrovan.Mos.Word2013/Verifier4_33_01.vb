' Checks the work document's page background against fixed values: a color code, theme color
' Accent4 and a theme tint string. The answer document is not consulted, and a missing attribute
' fails just as a wrong one does.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports Wp = DocumentFormat.OpenXml.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing
Imports Ap = DocumentFormat.OpenXml.ExtendedProperties
Imports DocumentFormat.OpenXml.Packaging

Public Class Verifier4_33_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const ColorCodeAqua As String = "DDEDF2"
    Private Const MeanThemeTint As String = "33"
    ''' <summary>
    ''' <para>1. 「色」のコードが"DDEDF2"であること。</para>
    ''' <para>2. 「背景の色」が"テーマの色"の"アクセント 4"であること。</para>
    ''' <para>3. 「背景の色」の濃淡が"明色 80%"であること。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' The background is a direct child of the document root, so only Elements is searched, not
        ' descendants.
        Dim theBackground As Wp.DocumentBackground = _
            WorkDocument.Document.MainDocumentPart.Document.Elements(Of Wp.DocumentBackground)() _
            .FirstOrDefault
        If theBackground Is Nothing Then
            Return False
        End If
        ' The color is compared as a case-sensitive string, so the same color written in lowercase
        ' hex fails.
        If theBackground.Color Is Nothing OrElse Not ColorCodeAqua.Equals(theBackground.Color.Value) Then
            Return False
        End If
        If theBackground.ThemeColor Is Nothing OrElse theBackground.ThemeColor.Value <> Wp.ThemeColorValues.Accent4 Then
            Return False
        End If
        If theBackground.ThemeTint Is Nothing OrElse Not MeanThemeTint.Equals(theBackground.ThemeTint.Value) Then
            Return False
        End If

        Return True
    End Function

End Class
