' Checks that the single SmartArt graphic in the work document has as many shapes as the answer
' and is drawn at exactly the same width and height. The shape count comes from the diagram layout
' part. The size comes from the drawing in the main body, whose paragraph GetSmartArtParagraph
' finds by looking for diagram relationship ids. Width and height are compared as raw EMU values
' with no tolerance.
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports A = DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing
Imports Paragraph = DocumentFormat.OpenXml.Wordprocessing.Paragraph
Imports Shape = DocumentFormat.OpenXml.Office.Drawing.Shape

''' <summary>
''' 4.「2.パーツを編む」の段落の直下にある行頭文字なしの段落に追加されたSmartArtグラフィックの大きさが、正解ファイルと一致するか.
''' </summary>
Public Class Verifier7_14_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        'SmartArtがひとつしかないこと 
        If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then Return False
        ' Only the first layout part of the answer file is used.
        Dim workPart As DiagramPersistLayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault
        Dim answerPart As DiagramPersistLayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault
        If workPart Is Nothing Then Return False

        Dim workShapeTree As ShapeTree = workPart.RootElement.Elements(Of ShapeTree).FirstOrDefault
        If workShapeTree Is Nothing Then Return False
        Dim answerShapeTree As ShapeTree = answerPart.RootElement.Elements(Of ShapeTree).FirstOrDefault

        ' Only the number of shapes is compared here; the graphic's outer size is checked further
        ' down from the body drawing.
        Dim workShapes As IEnumerable(Of Shape) = workShapeTree.Elements(Of Shape)
        Dim answerShapes As IEnumerable(Of Shape) = answerShapeTree.Elements(Of Shape)

        'テキストボックスの数が正解と一致すること
        Dim workShapeCount As Integer = workShapes.Count
        Dim answerShapeCount As Integer = answerShapes.Count
        'ShapeがShape(Rectangle)1つだけでも検知可能
        If workShapeCount <> answerShapeCount Then
            Return False
        End If

        ' The displayed size lives on the drawing in the body, not in the layout part, so the
        ' SmartArt is located again through its paragraph.
        Dim workParagraph As Paragraph = GetSmartArtParagraph(WorkDocument)
        If workParagraph Is Nothing Then Return False
        Dim answerParagraph As Paragraph = GetSmartArtParagraph(AnswerDocument)

        ' The first Extent under that paragraph gives width Cx and height Cy in EMUs at 914400 per
        ' inch. For example, 5486400 by 3200400 is 6 by 3.5 inches, and both values must equal the
        ' answer's exactly.
        Dim workExtent As DW.Extent = workParagraph.Descendants(Of DW.Extent).FirstOrDefault
        If workExtent Is Nothing Then Return False
        Dim answerExtent As DW.Extent = answerParagraph.Descendants(Of DW.Extent).FirstOrDefault
        If Not IsSameVal_OpenXmlSimpleType(workExtent.Cx, answerExtent.Cx) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workExtent.Cy, answerExtent.Cy) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns the paragraph holding the first body drawing whose graphic contains diagram
    ''' relationship ids, the element that ties a graphic to its SmartArt parts. Pictures and plain
    ''' shapes without it are skipped, and Nothing is returned when no drawing qualifies.
    ''' </summary>
    Private Function GetSmartArtParagraph(document As Core.WordprocessingDocument) As Paragraph
        For Each drawingItem As Drawing In document.Document.MainDocumentPart.RootElement.Descendants(Of Drawing)
            Dim graphic As A.Graphic = drawingItem.Descendants(Of A.Graphic).FirstOrDefault
            If graphic Is Nothing Then
                Continue For
            End If

            Dim relIds As RelationshipIds = graphic.Descendants(Of RelationshipIds).FirstOrDefault
            If relIds Is Nothing Then
                Continue For
            End If

            ' Ancestors climbs from the drawing, so this is the nearest enclosing paragraph.
            Return drawingItem.Ancestors(Of Paragraph).FirstOrDefault
        Next
        Return Nothing
    End Function
End Class
