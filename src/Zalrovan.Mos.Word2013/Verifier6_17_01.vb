' Checks the hyperlink on "危機遺産リスト" in the learner's document. The paragraph holding it must be at
' body child index 1, and its Anchor must equal the model answer's hyperlink anchor.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' <para>Verifierクラス “正答データと解答データの'危機遺産リスト'に相当するハイパーリンクが同一の段落に存在することを検証する”</para>
''' <para>Verifierクラス “正答データと解答データの'危機遺産リスト'に相当するブックマークが同一の段落に存在することを検証する”</para>
''' </summary>
Public Class Verifier6_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "危機遺産リスト"

    ''' <summary>
    ''' 文書を検証します。
    ''' </summary>
    ''' <returns>検証の結果。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '解答データから、'危機遺産リスト'に適用されている文字列にハイパーリンクを取得する
        Dim hyperlink As Hyperlink = WorkDocument.getHyperLink(TargetText, False)
        If hyperlink Is Nothing Then
            Return False
        End If
        Dim trueHyperlink As Hyperlink = AnswerDocument.getHyperLink(TargetText, False)

        'ハイパーリンクが含まれている文書中の段落を特定する
        Dim p = hyperlink.Ancestors(Of Paragraph).FirstOrDefault()
        ' IndexOf runs over all body children, including tables, so index 1 means the second body
        ' element, not the second paragraph. A paragraph nested inside a table is not a direct
        ' child and yields no valid position.
        Dim pIndex = WorkDocument.Body.ChildElements.IndexOf(p)

        '解答データのハイパーリンクを含む段落が正しい位置にあることを検証する
        If pIndex <> 1 Then
            Return False
        End If

        '解答データのハイパーリンク先が正答データのハイパーリンク先と同一であることを検証する
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(hyperlink.Anchor, trueHyperlink.Anchor) Then
            ' Anchor holds an internal bookmark name, so this checks that both links point at the
            ' same bookmark, not at an external address.
            Return False
        End If

        Return True

    End Function

End Class
