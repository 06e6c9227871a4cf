' Checks that the work document has a rectangle drawing holding a text box whose paragraphs match
' the answer document's paragraphs in count, text and first-run formatting. A separate mistake
' check confirms that the target texts found in the work document sit inside text box content.
' VerifyInner uses GetRectangleDrawing to find the shape in both documents, then compares the
' paragraphs pairwise by index. VerifyInnerMistake uses only the work document and TargetTexts,
' and IsNeedMistakeCheckAtReal overrides the base flag to True.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports A = DocumentFormat.OpenXml.Drawing

Public Class Verifier7_17_01
  Inherits AbstractWordprocessingDocumentVerifier
  ''' <summary>
  ''' VerifyInnerMistake looks up these fragments in the work document, and a fragment that is not
  ''' found is skipped rather than failing the check.
  ''' </summary>
  Private ReadOnly TargetTexts As List(Of String) = New List(Of String) From {
    "ゲージとは、基準となる編み目の大きさ（",
    "センチ四方の目数と段数）のことです。同じゲージで編むと同じサイズの作品ができます。" +
      "最初に自分のゲージを編んでみて、作品のゲージと照らし合わせましょう。"
  }

  Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Returns True only when every paragraph pair matches. A missing rectangle, text box, paragraph
  ''' properties, first run or run properties on the work side fails the check at once.
  ''' </summary>
  Protected Overrides Function VerifyInner() As Boolean
    Dim workRectangle As Drawing = GetRectangleDrawing(WorkDocument)
    If workRectangle Is Nothing Then
      Return False
    End If

    Dim answerRectangle As Drawing = GetRectangleDrawing(AnswerDocument)

    Dim workTextBoxContent As TextBoxContent = workRectangle.Descendants(Of TextBoxContent).FirstOrDefault
    If workTextBoxContent Is Nothing Then Return False
    Dim answerTextBoxContent As TextBoxContent = answerRectangle.Descendants(Of TextBoxContent).FirstOrDefault

    ' Paragraphs are paired by position, so the counts must match first; for example, 3 work
    ' paragraphs against 2 answer paragraphs returns False before any text is compared.
    If workTextBoxContent.Elements(Of Paragraph).Count <> answerTextBoxContent.Elements(Of Paragraph).Count Then
      Return False
    End If

    ' Only direct child paragraphs of the text box content take part; paragraphs nested deeper,
    ' such as inside a table, are not counted.
    For i As Integer = 0 To workTextBoxContent.Elements(Of Paragraph).Count - 1
      Dim workParagraph As Paragraph = workTextBoxContent.Elements(Of Paragraph)(i)
      Dim answerParagraph = answerTextBoxContent.Elements(Of Paragraph)(i)

      ' InnerText joins the text of all runs, so the text must match exactly, although it may be
      ' split across runs differently.
      If Not answerParagraph.InnerText.Equals(workParagraph.InnerText) Then Return False

      Dim workParagraphProperties As ParagraphProperties = workParagraph.ParagraphProperties
      ' The work paragraph must have paragraph properties, but only their presence is required;
      ' their contents are not compared.
      If workParagraphProperties Is Nothing Then Return False
      Dim answerParagraphProperties As ParagraphProperties = answerParagraph.ParagraphProperties
      ' Formatting is compared on the first run of each paragraph only, so later runs may differ
      ' freely.
      Dim workTextRun As Run = workParagraph.Elements(Of Run).FirstOrDefault
      If workTextRun Is Nothing Then Return False
      Dim answerTextRun As Run = answerParagraph.Elements(Of Run).FirstOrDefault

      Dim workTextRunProperties As RunProperties = workTextRun.RunProperties
      If workTextRunProperties Is Nothing Then Return False
      Dim answerTextRunProperties As RunProperties = answerTextRun.RunProperties

      'フォント
      If Not IsSameVal_OpenXmlLeafElement(workTextRunProperties.Elements(Of RunStyle).FirstOrDefault, answerTextRunProperties.Elements(Of RunStyle).FirstOrDefault) Then Return False

      'テキストに適用された斜体
      If Not IsSameVal_OpenXmlLeafElement(workTextRunProperties.Elements(Of Italic).FirstOrDefault, answerTextRunProperties.Elements(Of Italic).FirstOrDefault) Then Return False

      'テキストに適用する斜体（英語以外)
      If Not IsSameVal_OpenXmlLeafElement(workTextRunProperties.Elements(Of ItalicComplexScript).FirstOrDefault,
         answerTextRunProperties.Elements(Of ItalicComplexScript).FirstOrDefault) Then Return False

      'テキストの色
      If Not IsSameVal_OpenXmlLeafElement(workTextRunProperties.Elements(Of Color).FirstOrDefault, answerTextRunProperties.Elements(Of Color).FirstOrDefault) Then Return False

      'テキストのサイズ
      If Not IsSameVal_OpenXmlLeafElement(workTextRunProperties.Elements(Of FontSize).FirstOrDefault, answerTextRunProperties.Elements(Of FontSize).FirstOrDefault) Then Return False

      ' テキストのサイズ(英語以外)
      If Not IsSameVal_OpenXmlLeafElement(workTextRunProperties.Elements(Of FontSizeComplexScript).FirstOrDefault,
         answerTextRunProperties.Elements(Of FontSizeComplexScript).FirstOrDefault) Then Return False


    Next
    ' Reached only when every paragraph pair passed the text check and all six run property
    ' comparisons.
    Return True
  End Function

  ''' <summary>
  ''' Passes when each target text found in the work document lies inside a TextBoxContent. Targets
  ''' that are not found are skipped, so a document containing none of them also passes.
  ''' </summary>
  Protected Overrides Function VerifyInnerMistake() As Boolean
    Dim paragraphs As List(Of Paragraph) = New List(Of Paragraph)
    For Each targetText As String In TargetTexts
      Dim paragraph As Paragraph = WorkDocument.GetParagraph(targetText, True, True, True)
      If paragraph Is Nothing Then
        Continue For
      End If
      paragraphs.Add(paragraph)
    Next
    For Each paragraph As Paragraph In paragraphs
      Dim textBoxContents As IEnumerable(Of TextBoxContent) = paragraph.Ancestors(Of TextBoxContent)
      ' A found paragraph with no TextBoxContent ancestor is still in the body, so the check
      ' fails.
      If textBoxContents.Count = 0 Then
        Return False
      End If
    Next
    Return True
  End Function

  ''' <summary>
  ''' Returns the first drawing in the body that has a rectangle preset geometry anywhere inside
  ''' it and holds text box content, or Nothing if there is none.
  ''' </summary>
  Private Function GetRectangleDrawing(ByVal document As WordprocessingDocument) As Drawing
    ' Drawings are walked in document order and the first match is returned, so an earlier
    ' rectangle with text wins over a later one.
    For Each drawing As Drawing In document.Body.Descendants(Of Drawing)
      'プリセット図形名取得
      Dim presetGeometry As A.PresetGeometry =
              drawing.Descendants(Of A.PresetGeometry)().Where(Function(p) p.Preset.Value = A.ShapeTypeValues.Rectangle).FirstOrDefault
      ' A rectangle without text box content, or a text box in a non-rectangle shape, is skipped.
      If presetGeometry Is Nothing OrElse Not drawing.Descendants(Of TextBoxContent).Any() Then
        Continue For
      End If
      Return drawing
    Next
    Return Nothing
  End Function


End Class
