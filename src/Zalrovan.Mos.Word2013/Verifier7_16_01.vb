' Checks that a rectangle shape was added right below the sweater-procedure caption and laid out
' in front of text at the answer file's position. GetRectangleDrawing picks the first body drawing
' that is both a Rectangle preset and a wordprocessing shape, in each document. VerifyInner
' compares the VML shape type stored near that drawing and checks the anchor's wrap mode. It then
' compares the horizontal and vertical position with the answer. Finally it finds the caption
' paragraph by regular expression and requires the rectangle to sit in the paragraph right after
' it.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports A = DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing
Imports Paragraph = DocumentFormat.OpenXml.Wordprocessing.Paragraph

''' <summary>
''' 6.「図1　セーターの作成手順」という段落の下に 図形の描画　四角が追加され、
''' 図形の書式 → オプション→プロパティの 配置 が「文字列の折り返し」のうち「前面」になっていることが正解ファイルと一致するか
''' </summary>
Public Class Verifier7_16_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' Graphic data URI of a Word 2010 wordprocessing shape. A rectangle drawing is accepted only
    ''' when its graphic data carries this URI, so rectangles inside other kinds of graphics are
    ''' passed over.
    ''' </summary>
    Private Const GraphicDataUri As String = "http://schemas.microsoft.com/office/word/2010/wordprocessingShape"
    ' 図形の書式の代替テキスト
    Private Const TargetText As String = "日本の世界遺産"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workDrawing As Drawing = GetRectangleDrawing(WorkDocument)
        If workDrawing Is Nothing Then Return False
        Dim answerDrawing As Drawing = GetRectangleDrawing(AnswerDocument)

        ' The VML shape is searched under the drawing's grandparent rather than inside the
        ' drawing, which reaches content stored next to the drawing's container. Its Type must
        ' equal the answer's.
        Dim workRectangle1 As Vml.Shape = workDrawing.Parent.Parent.Descendants(Of Vml.Shape).FirstOrDefault
        If workRectangle1 Is Nothing Then Return False
        Dim answerRectangle1 As Vml.Shape = answerDrawing.Parent.Parent.Descendants(Of Vml.Shape).FirstOrDefault
        Dim rectWt1Type As StringValue = workRectangle1.Type
        Dim rectAt1Type As StringValue = answerRectangle1.Type
        If Not IsSameVal_OpenXmlSimpleType(rectWt1Type, rectAt1Type) Then Return False

        Dim workAnchor As DW.Anchor = workDrawing.Descendants(Of DW.Anchor)().FirstOrDefault
        If workAnchor Is Nothing Then Return False
        ' WrapNone with BehindDoc unset or false is how in front of text is stored. BehindDoc true
        ' would mean behind text, and any other wrap element lets text flow around the shape.
        If workAnchor.GetFirstChild(Of DW.WrapNone)() Is Nothing Then Return False
        If workAnchor.BehindDoc IsNot Nothing AndAlso workAnchor.BehindDoc.Value Then Return False
        Dim answerAnchor As DW.Anchor = answerDrawing.Descendants(Of DW.Anchor)().FirstOrDefault
        ' On each axis both the reference the position is measured from and the offset must match
        ' the answer, so the rectangle must sit at the same place.
        Dim workHorizontalPosition As DW.HorizontalPosition = workAnchor.Descendants(Of DW.HorizontalPosition).FirstOrDefault
        If workHorizontalPosition Is Nothing Then Return False
        Dim answerHorizontalPosition As DW.HorizontalPosition = answerAnchor.Descendants(Of DW.HorizontalPosition).FirstOrDefault

        If Not IsSameVal_OpenXmlSimpleType(workHorizontalPosition.RelativeFrom, answerHorizontalPosition.RelativeFrom) Then Return False
        If Not IsSameVal_OpenXmlLeafElement(workHorizontalPosition.PositionOffset, answerHorizontalPosition.PositionOffset) Then Return False

        Dim workVerticalPosition As DW.VerticalPosition = workAnchor.Descendants(Of DW.VerticalPosition).FirstOrDefault
        If workVerticalPosition Is Nothing Then Return False
        Dim answerVerticalPosition As DW.VerticalPosition = answerAnchor.Descendants(Of DW.VerticalPosition).FirstOrDefault
        If Not IsSameVal_OpenXmlSimpleType(workVerticalPosition.RelativeFrom, answerVerticalPosition.RelativeFrom) Then Return False
        If Not IsSameVal_OpenXmlLeafElement(workVerticalPosition.PositionOffset, answerVerticalPosition.PositionOffset) Then Return False

        '図形が描かれた位置が正解と一致すること
        Dim oldText As Paragraph = WorkDocument.Body.Descendants(Of Paragraph).Where(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ARABIC[ ]?I*[ ]?1[ ]?セーターの作成手順")).FirstOrDefault
        ' InnerText includes field instructions, so a caption reading "図 SEQ 図 \* ARABIC 1
        ' セーターの作成手順" matches the pattern above, where the VB string \\\* is a literal backslash
        ' and asterisk. This pattern matches plain text such as "Figure 1 セーターの作成手順".
        Dim oldText2 As Paragraph = WorkDocument.Body.Descendants(Of Paragraph).Where(Function(par) Regex.IsMatch(par.InnerText, ".*Figure[ ]?1[ ]?セーターの作成手順")).FirstOrDefault
        If oldText Is Nothing AndAlso oldText2 Is Nothing Then Return False
        ' When both patterns find a paragraph, the one from the field-code pattern is used.
        Dim checkParagraph As Paragraph = If(oldText, oldText2)

        ' The element directly after the caption must be a paragraph, and the rectangle's drawing
        ' must sit in that exact paragraph, so a shape anchored one paragraph further down fails.
        Dim rectParagraph As Paragraph = DirectCast(checkParagraph.ElementsAfter().FirstOrDefault(), Paragraph)
        If Not rectParagraph.Equals(workDrawing.Ancestors(Of Paragraph).FirstOrDefault) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns the first body drawing that has a Rectangle preset and wordprocessing-shape graphic
    ''' data, or Nothing. Both filters search descendants, so the preset may sit anywhere inside the
    ''' drawing.
    ''' </summary>
    Private Function GetRectangleDrawing(document As Core.WordprocessingDocument) As Drawing
        For Each drawingItem As Drawing In document.Body.Descendants(Of Drawing)()
            Dim sg As A.PresetGeometry = drawingItem.Descendants(Of A.PresetGeometry).Where(Function(p) p.Preset.Value = A.ShapeTypeValues.Rectangle).FirstOrDefault
            If sg Is Nothing Then
                Continue For
            End If

            ' A missing Uri is tested first, so graphic data without one simply does not match.
            Dim wgd As A.GraphicData = drawingItem.Descendants(Of A.GraphicData).Where(Function(g) g.Uri IsNot Nothing AndAlso GraphicDataUri.Equals(g.Uri.Value)).FirstOrDefault
            If wgd Is Nothing Then
                Continue For
            End If

            Return drawingItem
        Next
        Return Nothing
    End Function
End Class
