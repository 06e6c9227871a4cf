' Checks that the chart on the target sheet is a 3-D bar chart whose first individually formatted
' data point matches the answer. VerifyInner only requires a chart in the work workbook.
' IsSameBar3DChart then reloads the first plot area from both workbooks at the same sheet index,
' compares the data point counts of the first series, and compares the first point's
' invert-if-negative flag, its 3-D bubble flag and its theme colour. That colour must carry no
' luminance adjustment, so a lighter or darker variant of the right theme colour fails.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Charts
Public Class Verifier2_34_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim work_sheet_id As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim work_chart As Chart = WorkDocument.GetCharts(work_sheet_id).FirstOrDefault()
        Dim answer_chart As Chart = AnswerDocument.GetCharts(work_sheet_id).FirstOrDefault()

        ' グラフが存在するかを確認する
        If work_chart Is Nothing Then
            Return False
        End If

        ' グラフの種類が解答データと一致するかを確認する
        If Not IsSameBar3DChart(work_sheet_id) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Both plot areas need a Bar3DChart as a direct child. Other chart types are stored in
    ''' different elements, for example a flat bar chart, so they are not found and the check fails.
    ''' </summary>
    Private Function IsSameBar3DChart(sheetIndex As Integer) As Boolean
        Dim workPlotArea As PlotArea = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault()
        Dim answerPlotArea As PlotArea = AnswerDocument.GetPlotAreas(sheetIndex).FirstOrDefault()

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If

        Dim workBar3DChart As Bar3DChart = workPlotArea.Elements(Of Bar3DChart)().FirstOrDefault()
        Dim answerBar3DChart As Bar3DChart = answerPlotArea.Elements(Of Bar3DChart)().FirstOrDefault()

        If workBar3DChart Is Nothing OrElse answerBar3DChart Is Nothing Then
            Return False
        End If

        ' Data points here are the per-point format overrides inside the first series only, not
        ' the plotted values.
        Dim workDataPoints = workBar3DChart.GetFirstChild(Of BarChartSeries)().Elements(Of DataPoint)()
        Dim answerDataPoints = answerBar3DChart.GetFirstChild(Of BarChartSeries)().Elements(Of DataPoint)()

        If workDataPoints.Count <> answerDataPoints.Count Then
            Return False
        End If

        ' Reaching this check means both counts are equal. Zero overrides on both sides still
        ' fails, because no point was formatted individually.
        If workDataPoints.Count = 0 Then
            Return False
        End If

        ' Only the first override is compared, whatever point index it applies to.
        Dim workDataPoint As DataPoint = workDataPoints.FirstOrDefault()
        Dim answerDataPoint As DataPoint = answerDataPoints.FirstOrDefault()

        'データポイントの反転（負）を解答と一致をチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDataPoint.InvertIfNegative.Val, answerDataPoint.InvertIfNegative.Val) Then
            Return False
        End If

        ' データポイントの３－Dバブルを解答データと一致をチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDataPoint.Bubble3D.Val, answerDataPoint.Bubble3D.Val) Then
            Return False
        End If

        ' データポイントの体裁を解答データと一致をチェックする
        Dim workSchemeColor As DocumentFormat.OpenXml.Drawing.SchemeColor = workDataPoint.ChartShapeProperties.Descendants(Of DocumentFormat.OpenXml.Drawing.SchemeColor)().FirstOrDefault()
        Dim answerSchemeColor As DocumentFormat.OpenXml.Drawing.SchemeColor = answerDataPoint.ChartShapeProperties.Descendants(Of DocumentFormat.OpenXml.Drawing.SchemeColor)().FirstOrDefault()

        If workSchemeColor Is Nothing Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workSchemeColor.Val, answerSchemeColor.Val) Then
            Return False
        End If

        ' 体裁に輝度の調整が設定されていないことを確認する
        If workSchemeColor.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.LuminanceModulation)() IsNot Nothing Then
            Return False
        End If
        If workSchemeColor.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.LuminanceOffset)() IsNot Nothing Then
            Return False
        End If

        Return True
    End Function


End Class
