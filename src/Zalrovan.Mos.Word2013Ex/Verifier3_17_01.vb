' Checks the default footer of the last section in the body. FooterText must be the whole text of
' one chosen paragraph. The footer may hold one or two paragraphs, and more than two fails. With
' two paragraphs, the target is picked by which one is blank.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' [3.17]課題01の検証クラスです.
''' 
''' 検証項目
''' (1)フッター（３ページ目）に「http://www.wordshoes.example.co.jp」の入力があること
''' 　段落位置はpt02解答例では2個目の段落となっているが要件を見ていない場合があるため
''' 　setc01時点のフッターの状態によって入力位置が異なる。このため、
''' 　チェック方法を以下のよう変更する。
''' 　・空の段落が無い場合 URLは第1段落にあることを確認
''' 　・空の段落がある場合 URLが空の段落にあることを確認し、
''' 　　next段落がある場合はその段落に文字列がないことを確認
''' </summary>
Public Class Verifier3_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const FooterText As String = "http://www.wordshoes.example.co.jp"

    Protected Overrides Function VerifyInner() As Boolean
        Dim sectPr As SectionProperties = WorkDocument.Body.Descendants(Of SectionProperties)().LastOrDefault()
        Dim footerRef As FooterReference = sectPr.Elements(Of FooterReference)().FirstOrDefault(Function(hr) hr.Type.Value = HeaderFooterValues.[Default])
        Dim footerPart As Footer = GetFooter(WorkDocument, footerRef.Id.Value)

        Dim targetParagraph As Paragraph = Nothing
        Dim paragraphs As IEnumerable(Of Paragraph) = footerPart.Descendants(Of Paragraph)()
        ' With a single paragraph, that paragraph is the target.
        If paragraphs.Count() = 1 Then
            '開始がpt02抜けている場合、フッターは空欄の状態なのでOKとする
            targetParagraph = paragraphs(0)
        ElseIf 2 < paragraphs.Count Then
            Return False
        Else
            ' Worked cases with two paragraphs: if the first holds "abc" and the second is blank,
            ' the first is picked. If the first is blank, the second is picked whatever it holds.
            ' If both are non-blank, the check fails.
            If Not String.IsNullOrWhiteSpace(paragraphs(0).InnerText) Then
                If Not String.IsNullOrWhiteSpace(paragraphs(1).InnerText) Then
                    Return False
                End If
                targetParagraph = paragraphs(0)
            Else
                targetParagraph = paragraphs(1)
            End If
        End If

        Dim textValue As String = GetText(targetParagraph)

        ' String.Equals is an exact ordinal comparison, so surrounding spaces or a trailing slash
        ' in the text GetText returns fail the check.
        If FooterText.Equals(textValue) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
