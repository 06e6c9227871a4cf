' Locates the paragraph with the text "猫の習性" in both documents. In the work document, the
' paragraph's last run must contain exactly one Drawing. The name on that drawing's first
' non-visual drawing properties must equal the name in the answer document's corresponding
' drawing.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Drawing.Pictures

Public Class Verifier5_19_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText = "猫の習性"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workPara = Me.WorkDocument.GetParagraph(TargetText, False, True, True)
        If workPara Is Nothing Then
            Return False
        End If

        ' The picture is expected at the end of the paragraph, so only the final run is examined.
        Dim workRun = workPara.Elements(Of Run)().LastOrDefault()
        If workRun Is Nothing Then
            Return False
        End If

        ' 段落の最後に挿入されているはずである＝最後のRunに図が一つあるはず
        Dim workDrawings = workRun.Elements(Of Wordprocessing.Drawing)()
        ' Zero drawings or more than one drawing in that run both fail the check.
        If workDrawings.Count() <> 1 Then
            Return False
        End If

        Dim workDrawing = workDrawings(0)

        Dim answerPara = Me.AnswerDocument.GetParagraph(TargetText, False, True, True)
        Dim answerRun = answerPara.Elements(Of Run)().LastOrDefault()
        Dim answerDrawing = answerRun.Elements(Of Wordprocessing.Drawing)().FirstOrDefault()

        ' With the Pictures namespace imported, this element is pic:cNvPr inside the picture, and
        ' its name attribute is what gets compared.
        Dim workNvdp = workDrawing.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault()
        If workNvdp Is Nothing Then
            Return False
        End If

        Dim answerNvdp = answerDrawing.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault()

        If Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workNvdp.Name, answerNvdp.Name) = False Then
            Return False
        End If

        Return True
    End Function

End Class
