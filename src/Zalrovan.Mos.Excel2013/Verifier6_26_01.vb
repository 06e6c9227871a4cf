' Grades a workbook against an answer workbook by checking that a pie chart sits on its own graph
' sheet, not on the data sheet, and is built like the answer's chart. VerifyInner checks the sheet
' layout first. It then passes the graph-sheet indexes of both workbooks to IsSameChart, which
' goes through IsSamePlotArea into a chain of comparisons of the first pie chart and its first
' series. Each check returns False at the first mismatch, so later checks run only when every
' earlier one passed. WorkDocument and AnswerDocument come from the base class and are only read
' here.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

Public Class Verifier6_26_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Name of the data sheet. The graph sheet is expected at the position right after it.
    ''' </summary>
    Private Const WorkSheetName As String = "優勝集計"

    ''' <summary>
    ''' Used to look up the graph sheet's index in each workbook for the chart comparison.
    ''' </summary>
    Private Const GraphSheetName As String = "国別優勝回数グラフ"


    Protected Overrides Function VerifyInner() As Boolean

        ' A negative index means the work book has no sheet with this name, which fails the check
        ' at once.
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        If workSheetIndex < 0 Then
            Return False
        End If
        ' Any plot area on the data sheet means a chart still sits there, which fails. Nothing and
        ' an empty collection both pass.
        If WorkDocument.GetPlotAreas(workSheetIndex) IsNot Nothing AndAlso 0 < WorkDocument.GetPlotAreas(workSheetIndex).Count Then
            Return False
        End If

        Dim graphSheet As Sheet = WorkDocument.GetGraphSheet
        Dim answerGraphSheet As Sheet = AnswerDocument.GetGraphSheet

        If graphSheet Is Nothing Then
            Return False
        ElseIf Not IsSameVal_OpenXmlSimpleType(graphSheet.Name, answerGraphSheet.Name) Then
            Return False
        ElseIf Not graphSheet.Equals(WorkDocument.GetSheet(workSheetIndex + 1)) Then
            Return False
        Else
            ' Indexes are looked up by name in each workbook separately, so the two may sit at
            ' different positions.
            Dim graphSheetIndex As Integer = WorkDocument.GetSheetIndex(GraphSheetName)
            Dim graphSheetIndexAnswer As Integer = AnswerDocument.GetSheetIndex(GraphSheetName)

            If Not IsSameChart(graphSheetIndex, graphSheetIndexAnswer) Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Only delegates to IsSamePlotArea, so a failure there is the only way to return False.
    ''' </summary>
    Private Function IsSameChart(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        If Not IsSamePlotArea(sheetIndex, answerSheetIndex) Then
            Return False
        End If


        Return True
    End Function

    Private Function IsSamePlotArea(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' Only the first plot area of each graph sheet is compared, and any further ones are
        ' ignored.
        Dim plotArea As PlotArea = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault
        Dim plotAreaAnswer As PlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If plotArea Is Nothing OrElse plotAreaAnswer Is Nothing Then
            Return False
        End If

        ' Both charts must be pie charts. Any other chart type leaves Nothing here and fails.
        Dim pieChart As PieChart = plotArea.Elements(Of PieChart).FirstOrDefault()
        Dim pieChartAnswer As PieChart = plotAreaAnswer.Elements(Of PieChart).FirstOrDefault()


        If pieChart Is Nothing OrElse pieChartAnswer Is Nothing Then
            Return False
        End If

        Dim dataLabels As DataLabels = pieChart.Elements(Of DataLabels).FirstOrDefault
        Dim dataLabelsAnswer As DataLabels = pieChartAnswer.Elements(Of DataLabels).FirstOrDefault

        Dim firstSliceAngle As FirstSliceAngle = pieChart.Elements(Of FirstSliceAngle).FirstOrDefault()
        Dim firstSliceAngleAnswer As FirstSliceAngle = pieChartAnswer.Elements(Of FirstSliceAngle).FirstOrDefault()

        ' Checks run in this order: vary-colors flag, data labels, first slice angle, its value,
        ' then the first series.
        If Not IsSameVal_OpenXmlSimpleType(pieChart.VaryColors.Val, pieChartAnswer.VaryColors.Val) Then
            Return False
        ElseIf Not IsSameDataLables(dataLabels, dataLabelsAnswer) Then
            Return False
        ElseIf IsExistEither(firstSliceAngle, firstSliceAngleAnswer) Then
            Return False
        ElseIf firstSliceAngleAnswer IsNot Nothing AndAlso Not IsSameVal_OpenXmlSimpleType(firstSliceAngle.Val, firstSliceAngleAnswer.Val) Then
            Return False
        Else
            ' Only the first series of each pie is compared.
            Dim pieChartSeries As PieChartSeries = pieChart.Elements(Of PieChartSeries).FirstOrDefault
            Dim pieChartSeriesAnswer As PieChartSeries = pieChartAnswer.Elements(Of PieChartSeries).FirstOrDefault

            If Not IsSameValues(pieChartSeries, pieChartSeriesAnswer) Then
                Return False
            ElseIf Not IsSameDataPoints(pieChartSeries, pieChartSeriesAnswer) Then
                Return False
            ElseIf Not IsSameSeriesText(pieChartSeries, pieChartSeriesAnswer) Then
                Return False
            ElseIf Not IsSameCategoryAxisData(pieChartSeries, pieChartSeriesAnswer) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Both absent counts as equal. Otherwise the seven show flags are compared in the order below,
    ''' stopping at the first difference.
    ''' </summary>
    Private Function IsSameDataLables(work As DataLabels, answer As DataLabels) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(work, answer) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowLegendKey)(work.GetFirstChild(Of ShowLegendKey), answer.GetFirstChild(Of ShowLegendKey)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowValue)(work.GetFirstChild(Of ShowValue), answer.GetFirstChild(Of ShowValue)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowCategoryName)(work.GetFirstChild(Of ShowCategoryName), answer.GetFirstChild(Of ShowCategoryName)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowSeriesName)(work.GetFirstChild(Of ShowSeriesName), answer.GetFirstChild(Of ShowSeriesName)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowPercent)(work.GetFirstChild(Of ShowPercent), answer.GetFirstChild(Of ShowPercent)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowBubbleSize)(work.GetFirstChild(Of ShowBubbleSize), answer.GetFirstChild(Of ShowBubbleSize)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowLeaderLines)(work.GetFirstChild(Of ShowLeaderLines), answer.GetFirstChild(Of ShowLeaderLines)) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameValues(work As PieChartSeries, answer As PieChartSeries) As Boolean
        Dim values As DocumentFormat.OpenXml.Drawing.Charts.Values = work.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().FirstOrDefault
        Dim valuesAnswer As DocumentFormat.OpenXml.Drawing.Charts.Values = answer.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().FirstOrDefault
        ' Compares only the formula text of the number reference, not the cached numbers. The same
        ' range therefore passes even if the cell values differ.
        Dim value As String = values.NumberReference.Formula.InnerText
        Dim valueAnswer As String = valuesAnswer.NumberReference.Formula.InnerText
        If Not value.Equals(valueAnswer) Then
            Return False
        End If

        Return True
    End Function


    Private Function IsSameDataPoints(work As PieChartSeries, answer As PieChartSeries) As Boolean
        Dim dataPoints As IEnumerable(Of DataPoint) = work.Elements(Of DataPoint)()
        Dim dataPointsAnswer As IEnumerable(Of DataPoint) = answer.Elements(Of DataPoint)()

        ' Points are paired by position, so the counts must be equal before indexing into both
        ' lists.
        If dataPoints.Count <> dataPointsAnswer.Count Then
            Return False
        End If

        For i As Integer = 0 To dataPoints.Count - 1
            Dim dataPoint As DataPoint = dataPoints.ElementAt(i)
            Dim dataPointAnswer As DataPoint = dataPointsAnswer.ElementAt(i)
            ' A property is required only where the answer sets it. Extra properties in the work
            ' file are not checked.
            If dataPointAnswer.Bubble3D IsNot Nothing Then
                If dataPoint.Bubble3D Is Nothing Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(dataPoint.Bubble3D.Val, dataPointAnswer.Bubble3D.Val) Then
                    Return False
                End If
            End If

            ' Only the presence of shape properties is checked, not their contents such as fill.
            If dataPointAnswer.ChartShapeProperties IsNot Nothing Then
                If dataPoint.ChartShapeProperties Is Nothing Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    Private Function IsSameSeriesText(work As PieChartSeries, answer As PieChartSeries) As Boolean

        ' The work series must take its name through a cell reference. A missing name or one
        ' without a string reference fails.
        If work.SeriesText Is Nothing Then
            Return False
        End If

        If work.SeriesText.StringReference Is Nothing Then
            Return False
        End If

        Dim value As String = work.SeriesText.StringReference.Formula.InnerText
        Dim valueAnswer As String = answer.SeriesText.StringReference.Formula.InnerText
        If Not value.Equals(valueAnswer) Then
            Return False
        End If

        ' Besides the formula, the first cached text of the series name must match, so the text of
        ' the referenced cell is compared too.
        Dim numericValue As String = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault().NumericValue.InnerText
        Dim numericValueAnswer As String = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault().NumericValue.InnerText
        If Not numericValue.Equals(numericValueAnswer) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameCategoryAxisData(work As PieChartSeries, answer As PieChartSeries) As Boolean
        Dim categoryAxisData As CategoryAxisData = work.Elements(Of CategoryAxisData)().FirstOrDefault
        Dim categoryAxisDataAnswer As CategoryAxisData = answer.Elements(Of CategoryAxisData)().FirstOrDefault

        Dim stringReference As StringReference = categoryAxisData.StringReference
        Dim stringReferenceAnswer As StringReference = categoryAxisDataAnswer.StringReference

        ' Category labels must come from the same range formula. The cached label count and each
        ' label text must then also match.
        Dim value As String = stringReference.Formula.InnerText
        Dim valueAnswer As String = stringReferenceAnswer.Formula.InnerText
        If Not value.Equals(valueAnswer) Then
            Return False
        End If

        ' For example, a range covering eight rows gives a count of 8 in both caches, and the loop
        ' below then compares eight label texts in order.
        Dim pointCount As UInt32 = stringReference.StringCache.PointCount.Val.Value
        Dim pointCountAnswer As UInt32 = stringReferenceAnswer.StringCache.PointCount.Val.Value

        If pointCount <> pointCountAnswer Then
            Return False
        End If

        Dim stringPoints As List(Of StringPoint) = stringReference.StringCache.Elements(Of StringPoint).ToList()
        Dim stringPointsAnswer As List(Of StringPoint) = stringReferenceAnswer.StringCache.Elements(Of StringPoint).ToList()

        ' Labels are compared by position, so the same labels in another order fail.
        For i As Integer = 0 To stringPoints.Count() - 1
            Dim stringPoint As StringPoint = stringPoints.Item(i)
            Dim stringPointAnswer As StringPoint = stringPointsAnswer.Item(i)
            If Not stringPoint.NumericValue.InnerText.Equals(stringPointAnswer.NumericValue.InnerText) Then
                Return False
            End If
        Next

        Return True
    End Function


End Class
