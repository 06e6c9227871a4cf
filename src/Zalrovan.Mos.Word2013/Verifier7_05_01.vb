' Compares two styles of the working document with the answer's: the font size of Normal and the
' paragraph shading of Title. Each value is read from the style's own run or paragraph properties,
' so a size or shading the style does not hold itself is not seen and fails the check.
Imports Zalrovan.Mos.[Core]
Imports OxW = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 既定のスタイルが変更できていること、任意のスタイル（「タイトル」）がクイックスタイルギャラリーに追加できていること
''' </summary>
''' <remarks>
''' <para>既定のスタイル</para>
''' ・「既定のスタイルの設定」実行時のスタイルを確認
''' <br>
''' 　フォントサイズが標準から「10.5」になっていること
''' <para>任意のスタイル（「タイトル」）</para>
''' ・「既定のスタイルとして設定」実行時の効果を確認
''' <br>
''' </remarks>
Public Class Verifier7_05_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        '----------------------------------------
        ' 標準の設定確認
        '----------------------------------------
        ' ★ "Normal"の設定がスタイルとして設定されている
        Dim niStyleWork As OxW.Style = WorkDocument.GetStyleByName("Normal")
        If niStyleWork Is Nothing Then Return False

        '----------------------------------------
        ' 確認
        '----------------------------------------
        ' 解答データと比較する
        Dim niStyleAns As OxW.Style = AnswerDocument.GetStyleByName("Normal")

        Dim niStyleRunPropWork As OxW.StyleRunProperties = niStyleWork.StyleRunProperties
        If niStyleRunPropWork Is Nothing Then Return False

        ' Answer styles and their properties are read without null checks, so the answer file must
        ' define both styles with these properties.
        Dim niStyleRunPropAns As OxW.StyleRunProperties = niStyleAns.StyleRunProperties
        Dim niFontSizeWork As OxW.FontSize = niStyleRunPropWork.FontSize
        If niFontSizeWork Is Nothing Then Return False

        Dim niFontSizeAns As OxW.FontSize = niStyleRunPropAns.FontSize
        ' The whole FontSize elements go to the helper; font sizes are stored in half-points, so
        ' 10.5 pt appears as 21.
        If Not IsSameVal_OpenXmlLeafElement(niFontSizeWork, niFontSizeAns) Then
            Return False
        End If

        '----------------------------------------
        ' タイトル確認
        '----------------------------------------
        '  ★ "Title"という名称のスタイルが、追加されている
        Dim titleStyle As OxW.Style = WorkDocument.GetStyleByName("Title")
        If titleStyle Is Nothing Then Return False

        ' 解答データと比較する
        Dim ansStyle As OxW.Style = AnswerDocument.GetStyleByName("Title")

        Dim titlePPropWork As OxW.StyleParagraphProperties = titleStyle.StyleParagraphProperties
        If titlePPropWork Is Nothing Then Return False

        Dim titlePPropAns As OxW.StyleParagraphProperties = ansStyle.StyleParagraphProperties
        ' Shading lives in the Title style's paragraph properties; a missing shading element fails
        ' before any attribute is compared.
        Dim titleShadingWork As OxW.Shading = titlePPropWork.Shading
        If titleShadingWork Is Nothing Then Return False

        Dim titleShadingAns = titlePPropAns.Shading
        ' Color, Fill, ThemeFill and the pattern Val are compared one after another, failing at
        ' the first difference.
        If Not IsSameVal_OpenXmlSimpleType(titleShadingWork.Color, titleShadingAns.Color) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(titleShadingWork.Fill, titleShadingAns.Fill) Then Return False
        ' ThemeFillを確認
        If Not IsSameVal_OpenXmlSimpleType(titleShadingWork.ThemeFill, titleShadingAns.ThemeFill) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(titleShadingWork.Val, titleShadingAns.Val) Then Return False

        Return True

    End Function

End Class
