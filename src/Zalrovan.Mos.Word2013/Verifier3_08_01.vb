' Checks that a rectangle shape was inserted and positioned like the one in the answer document.
' VerifyInner takes the first drawing with a rectangle preset geometry in each document and
' compares the ids of the VML shape types found near it. It then requires a floating anchor and
' compares its horizontal and vertical position settings. Only the work side is null-checked at
' each step, so the answer document is expected to contain the same structure.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word
Imports DocumentFormat.OpenXml.Office2010.Word.Drawing
Imports DocumentFormat.OpenXml.Vml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing
Imports Zalrovan.Mos.Core.WordprocessingDocument

''' <summary>
''' 図形の挿入
''' </summary>
Public Class Verifier3_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        '1.四角形が挿入されていることの確認
        Dim workRectangleDrawing = GetRectangleDrawing(WorkDocument)
        If workRectangleDrawing Is Nothing Then
            Return False
        End If
        Dim ansRectangleDrawing = GetRectangleDrawing(AnswerDocument)
        ' The search starts two levels above the drawing, so VML markup near the drawing rather
        ' than inside it is what gets compared by id.
        Dim workShapetype = workRectangleDrawing.Parent.Parent.Descendants(Of Shapetype).FirstOrDefault()
        If workShapetype Is Nothing Then
            Return False
        End If
        Dim ansShapetype = ansRectangleDrawing.Parent.Parent.Descendants(Of Shapetype).FirstOrDefault()
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workShapetype.Id, ansShapetype.Id) Then
            Return False
        End If

        ' Only a floating anchor is accepted; a drawing placed inline has no Anchor and fails
        ' here.
        Dim workAnchor = workRectangleDrawing.Descendants(Of Wordprocessing.Anchor).FirstOrDefault()
        If workAnchor Is Nothing Then
            Return False
        End If
        Dim ansAnchor = ansRectangleDrawing.Descendants(Of Wordprocessing.Anchor).FirstOrDefault()

        '2.四角形の基準位置設定：水平
        Dim workHorizontal = workAnchor.Descendants(Of HorizontalPosition).FirstOrDefault()
        If workHorizontal Is Nothing Then
            Return False
        End If
        Dim ansHorizontal = ansAnchor.Descendants(Of HorizontalPosition).FirstOrDefault()
        ' Both the base the position is measured from and the alignment must match the answer.
        If Not IsSameVal_OpenXmlSimpleType(workHorizontal.RelativeFrom, ansHorizontal.RelativeFrom) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workHorizontal.HorizontalAlignment, ansHorizontal.HorizontalAlignment) Then
            Return False
        End If

        '3.四角形の基準位置設定：垂直
        Dim workVertical = workAnchor.Descendants(Of VerticalPosition).FirstOrDefault()
        If workVertical Is Nothing Then
            Return False
        End If
        Dim ansVertical = ansAnchor.Descendants(Of VerticalPosition).FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(workVertical.RelativeFrom, ansVertical.RelativeFrom) Then
            Return False
        End If

        ' The vertical position must lie inside the very AlternateContent element that is the
        ' first one found under the anchor. A vertical position outside any AlternateContent
        ' returns False.
        Dim workAlternate = workVertical.Ancestors(Of AlternateContent).FirstOrDefault()
        Dim anchorAlternate = workAnchor.Descendants(Of AlternateContent).FirstOrDefault()
        If workAlternate Is Nothing OrElse anchorAlternate Is Nothing Then
            Return False
        End If
        If Not workAlternate.Equals(anchorAlternate) Then
            Return False
        End If

        ' The percentage vertical offset from the Office 2010 Word drawing namespace is compared
        ' last, after the AlternateContent placement has been confirmed.
        If Not IsSameVal_OpenXmlLeafElement(workVertical.PercentagePositionVerticalOffset, ansVertical.PercentagePositionVerticalOffset) Then
            Return False
        End If

        Return True
    End Function

    Private Function GetRectangleDrawing(document As WordprocessingDocument) As Drawing
        ' Returns the first drawing in body order that has a rectangle preset geometry anywhere
        ' inside it. Later rectangles are ignored, and Nothing means the document has none.
        For Each d In document.Body.Descendants(Of Drawing)()
            Dim geometry = d.Descendants(Of PresetGeometry).Where(Function(p) p.Preset.Value = ShapeTypeValues.Rectangle).FirstOrDefault()
            If geometry IsNot Nothing Then
                Return d
            End If
        Next
        Return Nothing
    End Function
End Class
