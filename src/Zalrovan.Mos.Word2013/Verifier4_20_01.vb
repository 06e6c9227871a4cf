' Checks a grouped drawing against the answer. GetRectangleDrawing locates, in both documents, the
' first body drawing that contains a rectangle preset and a Word group graphic. VerifyInner then
' compares the VML shape type found next to that drawing and the anchor's horizontal and vertical
' positioning. It also requires the group graphic to hold exactly two shapes. Any missing element
' in the work document or any difference returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Vml
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier4_20_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' GraphicData URI that marks a Word drawing group, as opposed to a single shape or picture.
    ''' </summary>
    Private Const GraphicDataUri As String = "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup"

    Protected Overrides Function VerifyInner() As Boolean


        '四角形の図形を取得
        Dim rectangleDrawing As DocumentFormat.OpenXml.Wordprocessing.Drawing = GetRectangleDrawing(WorkDocument)
        If rectangleDrawing Is Nothing Then
            Return False
        End If
        Dim answerDrawing As DocumentFormat.OpenXml.Wordprocessing.Drawing = GetRectangleDrawing(AnswerDocument)

        '四角形の図形
        Dim shape As DocumentFormat.OpenXml.Vml.Shape = rectangleDrawing.Parent.Parent.Descendants(Of DocumentFormat.OpenXml.Vml.Shape)().FirstOrDefault()
        If shape Is Nothing Then
            Return False
        End If
        Dim answerShape As DocumentFormat.OpenXml.Vml.Shape = _
            answerDrawing.Parent.Parent.Descendants(Of DocumentFormat.OpenXml.Vml.Shape)().FirstOrDefault()

        '四角形の図形のタイプ
        Dim shapeType As StringValue = shape.Type
        Dim answerShapeType As StringValue = answerShape.Type
        If Not IsSameVal_OpenXmlSimpleType(shapeType, answerShapeType) Then
            Return False
        End If

        ' The anchor's position is compared by the side it is measured from and by its alignment
        ' keyword, not by any offset.
        Dim anchor As Wordprocessing.Anchor = rectangleDrawing.Descendants(Of Wordprocessing.Anchor)().FirstOrDefault()
        If anchor Is Nothing Then
            Return False
        End If
        Dim answerAnchor As Wordprocessing.Anchor = answerDrawing.Descendants(Of Wordprocessing.Anchor)().FirstOrDefault()

        Dim horizontalPosition As HorizontalPosition = anchor.Descendants(Of HorizontalPosition)().FirstOrDefault()
        If horizontalPosition Is Nothing Then
            Return False
        End If
        Dim answerHorizontalPosition As HorizontalPosition = answerAnchor.Descendants(Of HorizontalPosition)().FirstOrDefault()
        ' Both RelativeFrom and the alignment must match; for example, centred relative to the
        ' margin in the answer fails against centred relative to the page.
        If Not IsSameVal_OpenXmlSimpleType(horizontalPosition.RelativeFrom, answerHorizontalPosition.RelativeFrom) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(horizontalPosition.HorizontalAlignment, answerHorizontalPosition.HorizontalAlignment) Then
            Return False
        End If

        Dim verticalPosition As VerticalPosition = anchor.Descendants(Of VerticalPosition)().FirstOrDefault()
        If verticalPosition Is Nothing Then
            Return False
        End If
        Dim answerVerticalPosition As VerticalPosition = answerAnchor.Descendants(Of VerticalPosition)().FirstOrDefault()
        If Not IsSameVal_OpenXmlSimpleType(verticalPosition.RelativeFrom, answerVerticalPosition.RelativeFrom) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(verticalPosition.VerticalAlignment, answerVerticalPosition.VerticalAlignment) Then
            Return False
        End If

        '二つの図形が配置されている。
        Dim graphic As DocumentFormat.OpenXml.Drawing.Graphic = rectangleDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic)().FirstOrDefault()
        ' Counts every WordprocessingShape anywhere under the first graphic: a group of a
        ' rectangle and one other shape passes, while three shapes, or a single one, fail.
        Dim shaps = graphic.Descendants(Of DocumentFormat.OpenXml.Office2010.Word.DrawingShape.WordprocessingShape)()
        If shaps.Count <> 2 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the first Drawing in body order that has a rectangle preset geometry and a group
    ''' GraphicData anywhere inside it, or Nothing when none qualifies; drawings meeting only one
    ''' condition are skipped.
    ''' </summary>
    Private Function GetRectangleDrawing(ByVal document As WordprocessingDocument) As DocumentFormat.OpenXml.Wordprocessing.Drawing
        For Each drawing As DocumentFormat.OpenXml.Wordprocessing.Drawing In document.Body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)()
            Dim presetGeometry As PresetGeometry = drawing.Descendants(Of PresetGeometry).Where(Function(p As PresetGeometry) p.Preset.Value = ShapeTypeValues.Rectangle).FirstOrDefault()
            If presetGeometry Is Nothing Then
                Continue For
            End If

            'WordProcessoing group
            Dim graphicData As GraphicData = drawing.Descendants(Of GraphicData).Where(Function(g As GraphicData) g.Uri IsNot Nothing AndAlso GraphicDataUri.Equals(g.Uri.Value)).FirstOrDefault()
            If graphicData Is Nothing Then
                Continue For
            End If

            Return drawing

        Next
        Return Nothing
    End Function
End Class
