' Checks that an address-block merge field sits in the paragraph just above the one whose text is
' AfterParagraphText. VerifyInner checks the paragraph directly above that anchor. It requires a
' field character, a field code equal to InstrText and displayed text equal to AnswerText. The
' answer document must have a paragraph in the same position. VerifyRealInner runs the same anchor
' lookup three paragraphs up and checks only the field.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>リボンの [差し込み文書] タブにある [アドレス帳の挿入] ボタンを使用して、[差し込み文書] に住所ブロックのフィールドを挿入できること。</summary>
Public Class Verifier1_21_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>after:=ワード音楽教室</summary>
    Private Const AfterParagraphText As String = "ワード音楽教室"
    ''' <summary>instrText="ADDRESSBLOCK   \* MERGEFORMAT"</summary>
    Private Const InstrText As String = "ADDRESSBLOCK   \* MERGEFORMAT"

    ''' <summary>text="«住所ブロック»様"</summary>
    Private Const AnswerText As String = "«住所ブロック»様"

    Protected Overrides Function VerifyInner() As Boolean
        Dim afterParagraph As Paragraph = Me.WorkDocument.GetParagraph(AfterParagraphText, False, True, True)
        If afterParagraph Is Nothing Then Return False

        ' IndexOf gives the anchor's position and the step back is 1. If the anchor is the first
        ' paragraph, the index becomes -1, ElementAtOrDefault returns Nothing and the check fails.
        Dim re As Paragraph = Me.WorkDocument.GetParagraphs.ElementAtOrDefault(Me.WorkDocument.GetParagraphs.IndexOf(afterParagraph) - 1)
        If re Is Nothing Then Return False

        Dim answerParagraph As Paragraph = Me.AnswerDocument.GetParagraph(AfterParagraphText, False, True, True)
        Dim ans As Paragraph = Me.AnswerDocument.GetParagraphs.ElementAtOrDefault(Me.AnswerDocument.GetParagraphs.IndexOf(answerParagraph) - 1)

        If ans Is Nothing Then Return False

        Dim fldChars = re.Descendants(Of FieldChar)()
        If Not 0 < fldChars.Count Then Return False

        ' The match is exact, so the three spaces and the MERGEFORMAT switch must appear exactly
        ' as in InstrText.
        Dim fldCodes = re.Descendants(Of FieldCode)().Where(Function(f) InstrText.Equals(f.InnerText))
        If fldCodes.Count <= 0 Then Return False

        ' Maps the raw paragraph back to its wrapper, whose Text is what gets compared with
        ' AnswerText.
        Dim workParagraphWrapper As WordprocessingDocument.ParagraphWrapper = Me.WorkDocument.Paragraphs.Where(Function(p) p.Source.Equals(re)).FirstOrDefault()

        If workParagraphWrapper Is Nothing Then Return False
        If Not AnswerText.Equals(workParagraphWrapper.Text) Then Return False

        Return True

    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim afterParagraph As Paragraph = Me.WorkDocument.GetParagraph(AfterParagraphText, False, True, True)
        If afterParagraph Is Nothing Then Return False

        ' The same anchor lookup as VerifyInner, but the field is expected three paragraphs above
        ' the anchor rather than one.
        Dim re As Paragraph = Me.WorkDocument.GetParagraphs.ElementAtOrDefault(Me.WorkDocument.GetParagraphs.IndexOf(afterParagraph) - 3)
        If re Is Nothing Then Return False

        Dim answerParagraph As Paragraph = Me.AnswerDocument.GetParagraph(AfterParagraphText, False, True, True)
        Dim ans As Paragraph = Me.AnswerDocument.GetParagraphs.ElementAtOrDefault(Me.AnswerDocument.GetParagraphs.IndexOf(answerParagraph) - 3)

        Dim fldChars = re.Descendants(Of FieldChar)()
        If Not 0 < fldChars.Count Then Return False

        Dim fldCodes = re.Descendants(Of FieldCode)().Where(Function(f) InstrText.Equals(f.InnerText))
        If fldCodes.Count <= 0 Then Return False

        Return True

    End Function


End Class
