' Checks that the paragraph right after the one found by BeforeParagraphText holds a field whose
' instruction text equals InstrText. The run carrying that instruction must have single underline,
' and the paragraph text must contain AnswerText. The anchor paragraph comes from
' WorkDocument.GetParagraph, and its index in GetParagraphs plus one gives the paragraph that is
' checked. Checks run in order and the first failure returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Public Class Verifier2_11_01 : Inherits AbstractWordprocessingDocumentVerifier
    Private Const BeforeParagraphText As String = "ワード旅行"
    Private Const InstrText As String = "SAVEDATE  \@ ""M月""  \* MERGEFORMAT"
    Private Const AnswerText As String = "月のおすすめツアー"
    Protected Overrides Function VerifyInner() As Boolean
        Dim workParagraph As Paragraph = WorkDocument.GetParagraph(BeforeParagraphText, False, True, True)
        If workParagraph Is Nothing Then
            Return False
        End If
        ' The checked paragraph is the anchor's successor.
        workParagraph = WorkDocument.GetParagraphs(WorkDocument.GetParagraphs.IndexOf(workParagraph) + 1)
        If workParagraph Is Nothing Then
            Return False
        End If
        Dim answerParagraph As Paragraph = AnswerDocument.GetParagraph(BeforeParagraphText, False, True, True)
        answerParagraph = AnswerDocument.GetParagraphs(AnswerDocument.GetParagraphs.IndexOf(answerParagraph) + 1)
        ' A paragraph of plain text with the same wording fails here, because at least one
        ' FieldChar must be present.
        If Not 0 < workParagraph.Descendants(Of FieldChar).Count() Then
            Return False
        End If
        ' InnerText must equal InstrText character for character, including its double spaces and
        ' switches.
        If Not 0 < workParagraph.Descendants(Of FieldCode).Where(Function(f) InstrText.Equals(f.InnerText)).Count() Then
            Return False
        End If
        Dim instrTextFieldCode As FieldCode = workParagraph.Descendants(Of FieldCode).Where(Function(f) InstrText.Equals(f.InnerText)).FirstOrDefault()
        ' The underline is read from the Run that encloses the instruction text, not from the run
        ' that shows the field result.
        Dim instrTextRun As Run = instrTextFieldCode.Ancestors(Of Run).FirstOrDefault()
        Dim instrTextRunProperties As RunProperties = instrTextRun.RunProperties
        If instrTextRunProperties Is Nothing Then
            Return False
        End If
        If instrTextRunProperties.Underline Is Nothing Then
            Return False
        End If
        If instrTextRunProperties.Underline.Val.Value <> UnderlineValues.Single Then
            Return False
        End If
        Dim workParagraphWrapper As Zalrovan.Mos.Core.WordprocessingDocument.ParagraphWrapper = WorkDocument.Paragraphs.Where(Function(p) p.Source.Equals(workParagraph)).FirstOrDefault()
        If workParagraphWrapper Is Nothing Then Return False
        ' Contains rather than Equals lets other text, such as a field result, sit next to
        ' AnswerText.
        If Not workParagraphWrapper.Text.Contains(AnswerText) Then Return False
        Return True
    End Function
End Class
