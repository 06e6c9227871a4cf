' Checks the placement of the picture in the second paragraph against the answer document. After
' the same Drawing lookup and name match, the work Drawing must be an anchored (floating) image.
' An inline picture has no Anchor child and fails. Horizontal placement must match in its
' reference frame and alignment, and vertical placement in its reference frame and fixed offset.
' Text wrapping must be square on both sides. Each work element is tested for presence before it
' is compared, so a missing setting returns False instead of being compared.
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4_09_01 図の配置
''' </summary>
Public Class Verifier4_09_01
    Inherits Core.AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '' 2つ目のパラグラフを取得する
        Dim workParagraph = WorkDocument.Paragraphs(1)

        ' 最後のrun要素を取得
        Dim lastWorkRun = workParagraph.Source.Elements(Of Run)().LastOrDefault()
        If lastWorkRun Is Nothing Then
            Return False
        End If

        ' drawingは一つのはず
        Dim workDrawingElements = lastWorkRun.Elements(Of Drawing)()
        If workDrawingElements.Count() <> 1 Then
            Return False
        End If

        Dim workDrawing = workDrawingElements(0)

        '' 2つ目のパラグラフを取得する
        Dim answerParagraph = AnswerDocument.Paragraphs(1)

        ' 最後のrun要素を取得
        Dim lastAnswerRun = answerParagraph.Source.Elements(Of Run)().LastOrDefault()

        Dim answerDrawing = lastAnswerRun.Elements(Of Drawing)().FirstOrDefault()

        ' プロパティ検証
        Dim workPictureProp = workDrawing.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault()
        If workPictureProp Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workPictureProp.Name, answerDrawing.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault().Name) Then
            Return False
        End If


        ' Elements looks only at direct children, so the Anchor must be the Drawing's immediate
        ' child.
        Dim workAnchor = workDrawing.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor)().FirstOrDefault()
        If workAnchor Is Nothing Then
            Return False
        End If
        Dim answerAnchor = answerDrawing.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor)().FirstOrDefault()

        Dim workHorizontalPositionElement = workAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalPosition).FirstOrDefault()
        If workHorizontalPositionElement Is Nothing Then
            Return False
        End If
        Dim answerHorizontalPositionElement = answerAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalPosition).FirstOrDefault()

        ' RelativeFrom names what the position is measured from, such as column, margin or page.
        ' The same alignment measured from a different frame lands elsewhere, so both frames must
        ' agree.
        If Not IsSameVal_OpenXmlSimpleType(workHorizontalPositionElement.RelativeFrom, answerHorizontalPositionElement.RelativeFrom) Then
            Return False
        End If

        ' Horizontal placement is expected as an alignment rather than a numeric offset. A work
        ' picture positioned horizontally by wp:posOffset has no HorizontalAlignment and fails
        ' here.
        Dim workHorizontalAlignment = workHorizontalPositionElement.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalAlignment).FirstOrDefault()
        If workHorizontalAlignment Is Nothing Then
            Return False
        End If
        Dim answerHorizontalAlignment = answerHorizontalPositionElement.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalAlignment).FirstOrDefault()
        If Not IsSameVal_OpenXmlLeafElement(workHorizontalAlignment, answerHorizontalAlignment) Then
            Return False
        End If

        Dim workVerticalPositionElement = workAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition).FirstOrDefault()
        If workVerticalPositionElement Is Nothing Then
            Return False
        End If
        Dim answerVerticalPositionElement = answerAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition).FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(workVerticalPositionElement.RelativeFrom, answerVerticalPositionElement.RelativeFrom) Then
            Return False
        End If

        ' Vertical placement works the other way: a numeric offset is required, so a picture
        ' aligned vertically with wp:align fails here.
        Dim PositionElement = workVerticalPositionElement.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.PositionOffset).FirstOrDefault()
        If PositionElement Is Nothing Then
            Return False
        End If
        Dim answerPositionElement = answerVerticalPositionElement.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.PositionOffset).FirstOrDefault()
        If Not IsSameVal_OpenXmlLeafElement(PositionElement, answerPositionElement) Then
            Return False
        End If

        Dim workWrapSquare = workDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.WrapSquare).FirstOrDefault()
        If workWrapSquare Is Nothing Then
            Return False
        End If
        ' The wrap side is checked against a fixed value rather than against the answer file.
        ' Other wrap types, such as tight or through, have no WrapSquare and already fail at the
        ' Nothing test above.
        If workWrapSquare.WrapText.Value <> DocumentFormat.OpenXml.Drawing.Wordprocessing.WrapTextValues.BothSides Then
            Return False

        End If

        Return True

    End Function

End Class
