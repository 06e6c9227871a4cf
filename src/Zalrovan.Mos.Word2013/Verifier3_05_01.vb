' Passes when the work document's heading 1 style sets its own justification and that
' justification matches the answer document's heading 1 style.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Section3の検証処理クラス
''' </summary>
Public Class Verifier3_05_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 意味のある文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetStyleName = "heading 1"
    ''' <summary>
    ''' 日本語版のスタイル名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetStyleNameJa = "見出し 1*"

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' heading 1段落の配置設定
        Dim workHead As Style = WorkDocument.GetStyleByName(TargetStyleName)
        If workHead Is Nothing Then
            Return False
        End If

        Dim workStyPpr As StyleParagraphProperties = workHead.StyleParagraphProperties
        ' Justification must be set directly on the style. Alignment inherited from a base style,
        ' or applied to individual paragraphs, does not count.
        If workStyPpr Is Nothing OrElse _
            workStyPpr.Justification Is Nothing Then
            Return False
        End If

        Dim answerHead As Style = AnswerDocument.GetStyleByName(TargetStyleName)
        Dim answerStyPpr As StyleParagraphProperties = answerHead.StyleParagraphProperties

        If Not IsSameVal_OpenXmlLeafElement(workStyPpr.Justification, answerStyPpr.Justification) Then
            Return False
        End If

        Return True
    End Function

End Class
