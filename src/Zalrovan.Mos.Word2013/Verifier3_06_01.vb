' Checks the work document's first body paragraph and the style behind it. The paragraph text must
' equal TargetText. Its style must match the style of the answer's first paragraph in name, type,
' font size and base style, and must have no linked style. Styles are resolved through GetStyle
' from the paragraph's style id, and base styles through each style's BasedOn reference.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Section3の検証処理クラス
''' </summary>
Public Class Verifier3_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 取得する文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetText = "請求書"

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' 最初の段落を取得
        Dim wp As Paragraph = WorkDocument.Body.Elements(Of Paragraph)().FirstOrDefault()
        If wp Is Nothing Then
            Return False
        End If
        ' 段落の文字列が目標の文字列か
        If Not TargetText.Equals(wp.InnerText) Then
            Return False
        End If

        Dim ppr As ParagraphProperties = wp.ParagraphProperties
        If ppr Is Nothing Then
            Return False
        End If

        ' 段落に適用されたスタイルを取得
        Dim wps As Style = WorkDocument.GetStyle(ppr.ParagraphStyleId, Nothing)
        If wps Is Nothing Then
            Return False
        End If
        ' スタイル名と種類が回答例と同一か
        Dim ap As Paragraph = AnswerDocument.Body.Elements(Of Paragraph)().FirstOrDefault()
        Dim ass As Style = AnswerDocument.GetStyle(ap.ParagraphProperties.ParagraphStyleId, Nothing)
        If Not IsSameVal_OpenXmlLeafElement(wps.StyleName, ass.StyleName) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(wps.Type, ass.Type) Then
            Return False
        End If
        ' リンクされたスタイルが設定されていないか
        If 0 <> wps.Elements(Of LinkedStyle).Count Then
            Return False
        End If

        ' スタイルのフォントサイズが回答例と同一か
        Dim rp As StyleRunProperties = wps.StyleRunProperties
        ' The font size must be set on the style itself, because a style with no run properties
        ' fails here.
        If rp Is Nothing Then
            Return False
        End If

        Dim rpa As StyleRunProperties = ass.StyleRunProperties
        If Not IsSameVal_OpenXmlLeafElement(rp.FontSize, rpa.FontSize) Then
            Return False
        End If

        ' 基準にするスタイルが回答例と同一か
        Dim tbb As Style = WorkDocument.GetStyle(wps.BasedOn)
        If tbb Is Nothing Then
            Return False
        End If

        ' The answer's base style is looked up by the answer style's own BasedOn reference.
        Dim tbba As Style = AnswerDocument.GetStyle(ass.BasedOn)
        If Not IsSameVal_OpenXmlLeafElement(tbb.StyleName, tbba.StyleName) Then
            Return False
        End If

        Return True
    End Function

End Class
