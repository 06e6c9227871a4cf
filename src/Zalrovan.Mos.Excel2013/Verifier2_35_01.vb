' Compares the text box placed on the chart of the target sheet with the answer: its shape name,
' its text-box flag, the text of its first run, and that run's theme colour and luminance
' modulation. VerifyInner goes from the first chart part of each workbook to its chart drawing
' part. There it reads the first shape of the first relatively sized anchor among the user shapes.
' Text is compared with an exact, case-sensitive String.Equals on the run's inner text.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing.ChartDrawing
Imports DocumentFormat.OpenXml.Packaging
Imports System.Linq
Public Class Verifier2_35_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim work_sheet_id As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim workChartPart As ChartPart = WorkDocument.GetChartParts(work_sheet_id).FirstOrDefault()
        Dim answerChartPart As ChartPart = AnswerDocument.GetChartParts(work_sheet_id).FirstOrDefault()

        ' Count() enumerates the child elements of the user-shapes root, so an empty drawing means
        ' nothing was added on top of the chart.
        If workChartPart.ChartDrawingPart.UserShapes.Count() = 0 Then
            Return False
        End If

        '相対アンカーが１つもなければエラー
        Dim relativeAnchors As IEnumerable(Of RelativeAnchorSize) = workChartPart.ChartDrawingPart.UserShapes.Elements(Of RelativeAnchorSize)()
        If relativeAnchors.Count() = 0 Then
            Return False
        End If

        Dim workRelativeAnchor As RelativeAnchorSize = relativeAnchors.FirstOrDefault()
        Dim answerRelativeAnchor As RelativeAnchorSize = answerChartPart.ChartDrawingPart.UserShapes.Elements(Of RelativeAnchorSize)().FirstOrDefault()

        Dim workShape As DocumentFormat.OpenXml.Drawing.ChartDrawing.Shape = workRelativeAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.ChartDrawing.Shape)().FirstOrDefault()
        Dim answerShape As DocumentFormat.OpenXml.Drawing.ChartDrawing.Shape = answerRelativeAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.ChartDrawing.Shape)().FirstOrDefault()


        ' The name comes from the non-visual drawing properties. The txBox flag tells a text box
        ' apart from another auto shape.
        If Not IsSameVal_OpenXmlSimpleType(workShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name, answerShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.TextBox, answerShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.TextBox) Then
            Return False
        End If

        'テキストが解答データと一致するかチェックする
        Dim workRun As DocumentFormat.OpenXml.Drawing.Run = workShape.TextBody.GetFirstChild(Of Drawing.Paragraph)().GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Run)()
        Dim answerRun As DocumentFormat.OpenXml.Drawing.Run = answerShape.TextBody.GetFirstChild(Of Drawing.Paragraph)().GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Run)()

        If Not answerRun.Text.InnerText.Equals(workRun.Text.InnerText) Then
            Return False
        End If

        '文字列の色が合っているかを確認する
        Dim workSolidFill As SolidFill = workRun.RunProperties.GetFirstChild(Of SolidFill)()
        Dim answerSolidFill As SolidFill = answerRun.RunProperties.GetFirstChild(Of SolidFill)()

        If workSolidFill Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workSolidFill.SchemeColor.Val, answerSolidFill.SchemeColor.Val) Then
            Return False
        End If

        '文字列の輝度が合っているかを確認する
        If workSolidFill.SchemeColor.GetFirstChild(Of LuminanceModulation)() Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workSolidFill.SchemeColor.GetFirstChild(Of LuminanceModulation)().Val, answerSolidFill.SchemeColor.GetFirstChild(Of LuminanceModulation)().Val) Then
            Return False
        End If

        Return True
    End Function

End Class
