' Checks that a text box drawing found by TargetText has the same VML style and paragraph-mark
' font size as in the answer document. From the drawing's graphic it climbs to the enclosing run
' and then descends to its VML TextBox. Then it takes the first paragraph inside the box.
' Work-side lookups fail the check when absent; answer-side ones are used directly.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing
Imports OpenXml = DocumentFormat.OpenXml
''' <summary>4-16-01: 図形表示設定を行う</summary>
Public Class Verifier4_16_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "バザーのお知らせ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim drawingWork = Me.WorkDocument.GetDrawingByText(TargetText)
        If drawingWork Is Nothing Then Return False
        Dim drawingAnswer = Me.AnswerDocument.GetDrawingByText(TargetText)
        Dim workGraphi = drawingWork.Descendants(Of OpenXml.Drawing.Graphic)().FirstOrDefault()
        If workGraphi Is Nothing Then Return False

        Dim answerGraphi = drawingAnswer.Descendants(Of OpenXml.Drawing.Graphic)().FirstOrDefault()
        ' Ancestors climbs from the graphic to the run that contains the whole drawing, so the VML
        ' text box sitting beside it in that run can be found.
        Dim workRun = workGraphi.Ancestors(Of Run)().FirstOrDefault()
        If workRun Is Nothing Then Return False
        Dim answerRun = answerGraphi.Ancestors(Of Run)().FirstOrDefault()
        Dim workTexBox = workRun.Descendants(Of OpenXml.Vml.TextBox)().FirstOrDefault()
        If workTexBox Is Nothing Then Return False


        Dim answerTexBox = answerRun.Descendants(Of OpenXml.Vml.TextBox)().FirstOrDefault()
        ' Style is the VML style string of the text box; the whole attribute must match the
        ' answer's.
        If Not Me.IsSameVal_OpenXmlSimpleType(workTexBox.Style, answerTexBox.Style) Then Return False
        Dim workTextBoxParagraph = workTexBox.Descendants(Of OpenXml.Wordprocessing.Paragraph)().FirstOrDefault()
        If workTextBoxParagraph Is Nothing Then Return False
        Dim answerTextBoxParagraph = answerTexBox.Descendants(Of OpenXml.Wordprocessing.Paragraph)().FirstOrDefault()

        Dim workParagraphProperties = workTextBoxParagraph.ParagraphProperties
        If workParagraphProperties Is Nothing Then Return False

        Dim answerParagraphProperties = answerTextBoxParagraph.ParagraphProperties

        ' Run properties on the paragraph mark hold the formatting of the paragraph's end mark,
        ' which the font size is read from.
        Dim workParagraphMarkRunProperties = workParagraphProperties.ParagraphMarkRunProperties
        If workParagraphMarkRunProperties Is Nothing Then Return False
        Dim answerParagraphMarkRunProperties = answerParagraphProperties.ParagraphMarkRunProperties

        ' Only the first FontSize element of each paragraph mark is compared; other run formatting
        ' there is not checked.
        If Not Me.IsSameVal_OpenXmlLeafElement(workParagraphMarkRunProperties.Elements(Of OpenXml.Wordprocessing.FontSize)().FirstOrDefault(), answerParagraphMarkRunProperties.Elements(Of OpenXml.Wordprocessing.FontSize)().FirstOrDefault()) Then Return False

        Return True
    End Function

End Class
