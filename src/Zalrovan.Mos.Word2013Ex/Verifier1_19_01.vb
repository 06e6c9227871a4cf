' Checks paragraph styles around a marker paragraph. Each of the three paragraphs after the marker
' must use a style whose name matches the style of the answer's paragraph at the same offset. The
' fourth paragraph after the marker in the work document must carry no paragraph style at all.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_19_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' Friend makes this marker text visible to other code in the same assembly.
	''' </summary>
	Friend Const BeforeParagraphText As String = "先生からひとこと"

	''' <summary>
	''' 正誤判定を行います。
	''' </summary>
	''' <returns>正解の場合にtrueを返します。</returns>
	Protected Overrides Function VerifyInner() As Boolean
		' 後続の3段落の段落スタイルが、正解と一致していること

           Dim workEndMarkParagraph = WorkDocument.GetParagraph(BeforeParagraphText, False, True, True)
           Dim answerEndMarkParagraph = AnswerDocument.GetParagraph(BeforeParagraphText, False, True, True)

           ' Offsets 1 to 3 from the marker; for example, a marker at index 10 checks paragraphs
           ' 11, 12 and 13 in each document.
           For counter = 1 To 3
               Dim workAfterParagraph =
                   WorkDocument _
                   .GetParagraphs() _
                   .ElementAtOrDefault(WorkDocument.GetParagraphs() _
                                           .IndexOf(workEndMarkParagraph) + counter)
               ' Fewer than three paragraphs after the marker in the work document fails the
               ' check.
               If workAfterParagraph Is Nothing Then
                   Return False
               End If
               Dim answerAfterParagraph =
                   AnswerDocument _
                   .GetParagraphs() _
                   .ElementAtOrDefault(AnswerDocument.GetParagraphs() _
                                           .IndexOf(answerEndMarkParagraph) + counter)
               ' Takes the first style id anywhere inside the paragraph. A work paragraph without
               ' one fails.
               Dim workParagraphStyleId = workAfterParagraph.Descendants(Of ParagraphStyleId)().FirstOrDefault()
               If workParagraphStyleId Is Nothing Then
                   Return False
               End If
               Dim answerParagraphStyleId = answerAfterParagraph.Descendants(Of ParagraphStyleId)().FirstOrDefault()
               ' Styles are matched by their names, not their ids, so two documents with different
               ' ids for the same style name still pass.
               Dim workParagraphStyle = WorkDocument.GetStyle(workParagraphStyleId, Nothing)
               If workParagraphStyle Is Nothing Then
                   Return False
               End If
               Dim answerParagraphStyle = AnswerDocument.GetStyle(answerParagraphStyleId, Nothing)
               If Not IsSameVal_OpenXmlLeafElement(workParagraphStyle.StyleName, answerParagraphStyle.StyleName) Then
                   Return False
               End If
           Next

           ' 4段落目は段落スタイルを持たない（標準）こと

           Dim afterDeliberatelyFormatParagraph As Paragraph =
                   WorkDocument _
                   .GetParagraphs() _
                   .ElementAtOrDefault(WorkDocument.GetParagraphs() _
                                           .IndexOf(workEndMarkParagraph) + 4)
           If afterDeliberatelyFormatParagraph Is Nothing Then
               Return False
           End If
           Dim afterDeliberatelyFormatParagraphStyle = afterDeliberatelyFormatParagraph.Descendants(Of ParagraphStyleId)().FirstOrDefault()
           If afterDeliberatelyFormatParagraphStyle IsNot Nothing Then
               Return False
           End If

           Return True
       End Function
End Class
