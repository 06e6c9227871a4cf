' Checks that a floating shape found by its text in the work document has the same text-box style
' and the same paragraph-mark font size as the matching shape in the answer document. Each step
' narrows the search. It goes from the drawing to its graphic, up to the run that holds it, then
' down to the VML text box in that run, the box's first paragraph and that paragraph's mark
' properties. It fails as soon as a work-side element is absent.
Imports System.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_19_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Both documents are searched for the drawing that holds this text, so the two sides compare
    ''' the same shape.
    ''' </summary>
    Private Const TargetText As String = "危機遺産"

    Protected Overrides Function VerifyInner() As Boolean
        'オートシェイプを抽出する
        Dim workShape As Drawing = WorkDocument.GetDrawingByText(TargetText)
        If workShape Is Nothing Then
            Return False
        End If
        Dim answerShape As Drawing = AnswerDocument.GetDrawingByText(TargetText)

        'オートシェイプの縦位置基本枠をテキストボックスとして取得する
        Dim workGraphic As DocumentFormat.OpenXml.Drawing.Graphic = workShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic)().FirstOrDefault()
        If workGraphic Is Nothing Then
            Return False
        End If

        Dim answerGraphic As DocumentFormat.OpenXml.Drawing.Graphic = answerShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic)().FirstOrDefault()

        ' The text box is searched under the whole enclosing run rather than under the graphic, so
        ' it is found even when it sits beside the graphic in that run.
        Dim workRun As Run = workGraphic.Ancestors(Of Run).FirstOrDefault()
        If workRun Is Nothing Then
            Return False
        End If

        Dim answerRun As Run = answerGraphic.Ancestors(Of Run).FirstOrDefault()

        Dim workTextBox As DocumentFormat.OpenXml.Vml.TextBox = workRun.Descendants(Of DocumentFormat.OpenXml.Vml.TextBox)().FirstOrDefault()
        If workTextBox Is Nothing Then
            Return False
        End If
        Dim answerTextBox As DocumentFormat.OpenXml.Vml.TextBox = answerRun.Descendants(Of DocumentFormat.OpenXml.Vml.TextBox)().FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(workTextBox.Style, answerTextBox.Style) Then
            Return False
        End If

        Dim workParagraph As Paragraph = workTextBox.Descendants(Of Paragraph).FirstOrDefault()
        If workParagraph Is Nothing Then
            Return False
        End If
        Dim answerParagraph As Paragraph = answerTextBox.Descendants(Of Paragraph).FirstOrDefault()


        Dim workParagraphProperties As ParagraphProperties = workParagraph.ParagraphProperties
        If workParagraphProperties Is Nothing Then
            Return False
        End If
        Dim answerParagraphProperties As ParagraphProperties = answerParagraph.ParagraphProperties

        ' Only the font size on the paragraph mark is compared; sizes set on the text runs
        ' themselves are not looked at.
        Dim workMarkRunProperties As ParagraphMarkRunProperties = workParagraphProperties.ParagraphMarkRunProperties
        If workMarkRunProperties Is Nothing Then
            Return False
        End If
        Dim answerMarkRunProperties As ParagraphMarkRunProperties = answerParagraphProperties.ParagraphMarkRunProperties

        If Not IsSameVal_OpenXmlLeafElement(workMarkRunProperties.Elements(Of FontSize).FirstOrDefault(), answerMarkRunProperties.Elements(Of FontSize).FirstOrDefault()) Then
            Return False
        End If



        Return True
    End Function

End Class
