' Checks that the document contains an address-block field and that the paragraph holding it
' displays exactly AnswerText. The paragraph's text is compared rather than the field code alone.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>文書に［住所ブロック］フィールドを挿入すると、フィールドは［エラー! ブックマークが定義されていません］テキストに置き換わる。値を挿入するには、ワークシートを結合する必要があることを確認できること。</summary>
Public Class Verifier1_23_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>instrText="ADDRESSBLOCK   \* MERGEFORMAT"</summary>
    Private Const InstrText As String = "ADDRESSBLOCK   \* MERGEFORMAT"
    ''' <summary>text="157-0066"</summary>
    Private Const AnswerText As String = "157-0066"

    Protected Overrides Function VerifyInner() As Boolean

        Dim fldCodeParagraph As Paragraph = Nothing
        ' Only paragraphs that contain at least one field code are scanned. Each one that has a
        ' matching code overwrites fldCodeParagraph, so the last such paragraph in document order
        ' is the one checked.
        For Each pw As WordprocessingDocument.ParagraphWrapper In Me.WorkDocument.Paragraphs.Where(Function(p) 0 < p.Source.Descendants(Of FieldCode).Count())
            ' Contains rather than Equals, so a field code with extra switches or text around
            ' InstrText still matches.
            Dim fldCode As FieldCode = pw.Source.Descendants(Of FieldCode).Where(Function(f) f.InnerText.Contains(InstrText)).FirstOrDefault()
            If fldCode IsNot Nothing Then fldCodeParagraph = fldCode.Ancestors(Of Paragraph).FirstOrDefault()
        Next
        If fldCodeParagraph Is Nothing Then Return False

        Dim workParagraphWrapper As WordprocessingDocument.ParagraphWrapper
        workParagraphWrapper = Me.WorkDocument.Paragraphs.Where(Function(pw) fldCodeParagraph.Equals(pw.Source)).FirstOrDefault()
        ' The wrapper's Text must equal AnswerText in full, so any other text in that paragraph
        ' makes the check fail.
        If Not AnswerText.Equals(workParagraphWrapper.Text) Then Return False

        Return True

    End Function

End Class
