' Checks the picture anchored in the paragraph that contains the target text. The last run of that
' paragraph must hold exactly one drawing. The drawing's picture name must match the answer's, and
' its text wrapping must be square on both sides. Its horizontal and vertical anchor positions,
' meaning the reference frame and the offset, must also equal the answer's. Every work-side
' element is checked for presence before comparison, and a missing one returns False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DdW = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DP = DocumentFormat.OpenXml.Drawing.Pictures
Imports W14 = DocumentFormat.OpenXml.Office2010.Word


''' <summary>
''' テキストの折り返し
''' </summary>
''' <remarks></remarks>
Public Class Verifier7_23_01
    Inherits AbstractWordprocessingDocumentVerifier
    '図を含む段落の文字列
    Private Const TargetText As String = "そで口のゴム編みを編む"

    Protected Overrides Function VerifyInner() As Boolean

        Dim targetLastPara As Paragraph = WorkDocument.GetParagraph(TargetText, False, True, True)
        If targetLastPara Is Nothing Then
            Return False
        End If
        ' Only the paragraph's last run is examined, so a picture placed in an earlier run fails.
        Dim drawingRun As Run = targetLastPara.Elements(Of Run).LastOrDefault()
        If drawingRun Is Nothing Then
            Return False
        End If

        Dim drawings As IEnumerable(Of Drawing) = drawingRun.Elements(Of Drawing)
        ' Zero drawings or more than one drawing in that run both fail.
        If drawings.Count() <> 1 Then
            Return False
        End If

        Dim drawing = drawings(0)
        Dim answerLastPara = AnswerDocument.GetParagraph(TargetText, False, True, True)
        Dim run = answerLastPara.Elements(Of Run).LastOrDefault
        Dim drawing2 = run.Elements(Of Drawing)().FirstOrDefault

        '図の名前が一致するか検証
        Dim targetNvdp As DP.NonVisualDrawingProperties = drawing.Descendants(Of DP.NonVisualDrawingProperties).FirstOrDefault
        If targetNvdp Is Nothing Then
            Return False
        End If
        Dim answerNvdp As DP.NonVisualDrawingProperties = drawing2.Descendants(Of DP.NonVisualDrawingProperties).FirstOrDefault
        If Not IsSameVal_OpenXmlSimpleType(targetNvdp.Name, answerNvdp.Name) Then
            Return False
        End If

        '文字列の折り返しを検証
        Dim targetAnchor As DdW.Anchor = drawing.Elements(Of DdW.Anchor).FirstOrDefault
        If targetAnchor Is Nothing Then
            Return False
        End If
        Dim answerAnchor As DdW.Anchor = drawing2.Elements(Of DdW.Anchor).FirstOrDefault

        ' Descendants finds the wrap element anywhere under the drawing, and any other wrap type
        ' leaves this Nothing.
        Dim targetWrapSquare As DdW.WrapSquare = drawing.Descendants(Of DdW.WrapSquare).FirstOrDefault
        If targetWrapSquare Is Nothing Then
            Return False
        End If
        ' The wrap side is compared with the fixed value BothSides, not with the answer
        ' document.
        If targetWrapSquare.WrapText.Value <> DdW.WrapTextValues.BothSides Then
            Return False
        End If

        '図の位置が一致するか検証
        Dim targetHPos = targetAnchor.Elements(Of DdW.HorizontalPosition).FirstOrDefault
        If targetHPos Is Nothing Then
            Return False
        End If
        Dim answerHPos = answerAnchor.Elements(Of DdW.HorizontalPosition).FirstOrDefault
        ' RelativeFrom fixes what the offset is measured from, such as the page or a column, so
        ' equal offsets with different frames fail.
        If Not IsSameVal_OpenXmlSimpleType(targetHPos.RelativeFrom, answerHPos.RelativeFrom) Then
            Return False
        End If
        Dim targetHPosOffset = targetHPos.Elements(Of DdW.PositionOffset).FirstOrDefault
        If targetHPosOffset Is Nothing Then
            Return False
        End If
        Dim answerHPosOffset = answerHPos.Elements(Of DdW.PositionOffset).FirstOrDefault
        ' PositionOffset holds the offset in EMUs, and the two elements are compared with
        ' IsSameVal_OpenXmlLeafElement.
        If Not IsSameVal_OpenXmlLeafElement(targetHPosOffset, answerHPosOffset) Then
            Return False
        End If

        Dim targetVPos = targetAnchor.Elements(Of DdW.VerticalPosition).FirstOrDefault
        If targetVPos Is Nothing Then
            Return False
        End If
        Dim answerVPos = answerAnchor.Elements(Of DdW.VerticalPosition).FirstOrDefault
        ' The vertical position is checked in the same two steps as the horizontal one: reference
        ' frame first, then offset.
        If Not IsSameVal_OpenXmlSimpleType(targetVPos.RelativeFrom, answerVPos.RelativeFrom) Then
            Return False
        End If
        Dim targetVPosOffset = targetVPos.Elements(Of DdW.PositionOffset).FirstOrDefault
        If targetVPosOffset Is Nothing Then
            Return False
        End If
        Dim answerVPosOffset = answerVPos.Elements(Of DdW.PositionOffset).FirstOrDefault
        If Not IsSameVal_OpenXmlLeafElement(targetVPosOffset, answerVPosOffset) Then
            Return False
        End If

        Return True
    End Function
End Class
