' Checks that the work document's "footer" style matches the answer document's. Base style, linked
' style and UI priority must equal the answer's. The unhide-when-used and primary-style flags need
' only be present. Paragraph and run properties must match as serialized XML.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier6_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const StyleName = "footer"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workStyle = WorkDocument.GetStyleByName(StyleName)

        If workStyle Is Nothing Then
            Return False
        End If

        ' The closing XML comparisons are exact string matches, so a differing attribute order or
        ' any extra property fails even when the formatting looks alike.
        Dim answerStyle = AnswerDocument.GetStyleByName(StyleName)

        ' ベースになっているスタイル
        If Not IsSameVal_OpenXmlLeafElement(workStyle.BasedOn, answerStyle.BasedOn) Then
            Return False
        End If

        ' リンク元段落スタイル
        If Not IsSameVal_OpenXmlLeafElement(workStyle.LinkedStyle, answerStyle.LinkedStyle) Then
            Return False
        End If

        ' 優先度
        If Not IsSameVal_OpenXmlLeafElement(workStyle.UIPriority, answerStyle.UIPriority) Then
            Return False
        End If

        ' 使用時に常に表示
        If workStyle.UnhideWhenUsed Is Nothing Then
            Return False
        End If

        ' ドキュメント ユーザー
        If workStyle.PrimaryStyle Is Nothing Then
            Return False
        End If

        ' 段落
        If Not workStyle.StyleParagraphProperties.OuterXml.
            Equals(answerStyle.StyleParagraphProperties.OuterXml) Then
            Return False
        End If

        ' フォントサイズ
        If Not workStyle.StyleRunProperties.OuterXml.
            Equals(answerStyle.StyleRunProperties.OuterXml) Then
            Return False
        End If

        Return True
    End Function

End Class
