' Checks a submitted workbook against an answer workbook for one pie chart on the sheet named by
' GraphSheetName, and returns False at the first difference it finds. VerifyInner finds that sheet
' in both documents and requires exactly one plot area. IsSameChart then hands off to
' IsSamePlotArea, which compares the first pie chart on each side in this order: vary-colors,
' chart-level data labels, first slice angle, and then the first series' values, data points, name
' and labels. It finishes with the legend, the title and the category range. Every comparison
' reads the work and answer documents exposed by the base class, in most cases taking the first
' matching element on each side.
Imports Zalrovan.Mos.Core

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts

Public Class Verifier6_27_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' The same sheet name is looked up in both documents, and the work document must contain it
    ''' before any chart check runs.
    ''' </summary>
    Private Const GraphSheetName As String = "国別優勝回数グラフ"

    ''' <summary>
    ''' Short-circuits in order: a missing work sheet (index below zero) fails first. A plot-area
    ''' count other than one fails next, so a sheet holding two charts fails even if one of them
    ''' matches.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim sheetIndex As Integer = MyBase.WorkDocument.GetSheetIndex(GraphSheetName)
        Dim answerSheetIndex As Integer = MyBase.AnswerDocument.GetSheetIndex(GraphSheetName)

        If sheetIndex < 0 Then
            Return False
        ElseIf MyBase.WorkDocument.GetPlotAreas(sheetIndex).Count <> 1 Then
            Return False
        ElseIf Not Me.IsSameChart(sheetIndex, answerSheetIndex) Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Passes only when IsSamePlotArea does; any further chart-level check would fit here as
    ''' another early return before the final True.
    ''' </summary>
    Private Function IsSameChart(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        If Not Me.IsSamePlotArea(sheetIndex, answerSheetIndex) Then Return False

        Return True
    End Function

    Private Function IsSamePlotArea(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Only the first plot area is read; VerifyInner has already required the work sheet to
        ' hold exactly one.
        Dim workPlotArea As PlotArea = MyBase.WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault
        Dim answerPlotArea As PlotArea = MyBase.AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then Return False

        Dim workPieChart As PieChart = workPlotArea.Elements(Of PieChart).FirstOrDefault
        Dim answerPieChart As PieChart = answerPlotArea.Elements(Of PieChart).FirstOrDefault
        ' Only pie charts are compared; a work chart of another type has no PieChart child and
        ' fails here.
        If workPieChart Is Nothing OrElse answerPieChart Is Nothing Then Return False

        Dim workDataLables As DataLabels = workPieChart.Elements(Of DataLabels).FirstOrDefault
        Dim answerDataLables As DataLabels = answerPieChart.Elements(Of DataLabels).FirstOrDefault

        Dim workStartAngle = workPieChart.Elements(Of FirstSliceAngle).FirstOrDefault
        Dim answerStartAngle = answerPieChart.Elements(Of FirstSliceAngle).FirstOrDefault

        ' Vary-colors is compared before the chart-level labels; IsSameDataLables accepts labels
        ' that are absent on both sides.
        If Not MyBase.IsSameVal_OpenXmlSimpleType(workPieChart.VaryColors.Val, answerPieChart.VaryColors.Val) Then Return False
        If Not Me.IsSameDataLables(workDataLables, answerDataLables) Then Return False

        ' The slice angle may be absent on both sides. When the answer sets it, the work value
        ' must equal it: 90 against 90 passes, and 0 against 90 fails.
        If MyBase.IsExistEither(Of FirstSliceAngle)(workStartAngle, answerStartAngle) Then
            Return False
        ElseIf answerStartAngle IsNot Nothing AndAlso _
            Not MyBase.IsSameVal_OpenXmlSimpleType(workStartAngle.Val, answerStartAngle.Val) Then
            Return False
        End If

        ' Only the first series of each pie is compared; any later series are not read.
        Dim workSerise As PieChartSeries = workPieChart.Elements(Of PieChartSeries).FirstOrDefault
        Dim answerSerise As PieChartSeries = answerPieChart.Elements(Of PieChartSeries).FirstOrDefault

        If Not Me.IsSameValues(workSerise, answerSerise) Then Return False
        If Not Me.IsSameDataPoints(workSerise, answerSerise) Then Return False
        If Not Me.IsSameSeriesText(workSerise, answerSerise) Then Return False
        ' Series-level labels are compared here, separately from the chart-level labels checked
        ' above.
        If Not Me.IsSameDataLables(workSerise.Elements(Of DataLabels).FirstOrDefault, answerSerise.Elements(Of DataLabels).FirstOrDefault) Then Return False

        ' Legend and title are fetched again by sheet index rather than from this plot area.
        If Not Me.IsSameLegend(sheetIndex, answerSheetIndex) Then Return False
        If Not Me.IsSameGraphTitle(sheetIndex, answerSheetIndex) Then Return False
        If Not Me.IsSameCategoryAxisData(workSerise, answerSerise) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Labels absent on both sides count as equal. Otherwise the seven Show flags are compared in a
    ''' fixed order through IsSameBooleanTypeVal, using the first such child on each side and
    ''' stopping at the first difference.
    ''' </summary>
    Private Function IsSameDataLables(ByVal work As DataLabels, ByVal answer As DataLabels) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf MyBase.IsExistEither(Of DataLabels)(work, answer) Then
            Return False
        End If

        If Not MyBase.IsSameBooleanTypeVal(Of ShowLegendKey)(work.GetFirstChild(Of ShowLegendKey), answer.GetFirstChild(Of ShowLegendKey)) Then Return False
        If Not MyBase.IsSameBooleanTypeVal(Of ShowValue)(work.GetFirstChild(Of ShowValue), answer.GetFirstChild(Of ShowValue)) Then Return False
        If Not MyBase.IsSameBooleanTypeVal(Of ShowCategoryName)(work.GetFirstChild(Of ShowCategoryName), answer.GetFirstChild(Of ShowCategoryName)) Then Return False
        If Not MyBase.IsSameBooleanTypeVal(Of ShowSeriesName)(work.GetFirstChild(Of ShowSeriesName), answer.GetFirstChild(Of ShowSeriesName)) Then Return False
        If Not MyBase.IsSameBooleanTypeVal(Of ShowPercent)(work.GetFirstChild(Of ShowPercent), answer.GetFirstChild(Of ShowPercent)) Then Return False
        If Not MyBase.IsSameBooleanTypeVal(Of ShowBubbleSize)(work.GetFirstChild(Of ShowBubbleSize), answer.GetFirstChild(Of ShowBubbleSize)) Then Return False
        If Not MyBase.IsSameBooleanTypeVal(Of ShowLeaderLines)(work.GetFirstChild(Of ShowLeaderLines), answer.GetFirstChild(Of ShowLeaderLines)) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Only the value range formula text is compared, character for character; the cached numbers
    ''' are not read.
    ''' </summary>
    Private Function IsSameValues(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean
        Dim workValues As Values = work.Elements(Of Values).FirstOrDefault
        Dim answerValues As Values = answer.Elements(Of Values).FirstOrDefault

        Dim workRange As String = workValues.NumberReference.Formula.InnerText
        Dim answerRange As String = answerValues.NumberReference.Formula.InnerText

        If Not workRange.Equals(answerRange) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Points are paired by position: with four points on each side, point 0 is checked against
    ''' point 0, and so on. A count of 5 against 4 fails before any pairing. Only properties the
    ''' answer sets are required: a Bubble3D value must match, while shape properties need only be
    ''' present, and their content is not compared.
    ''' </summary>
    Private Function IsSameDataPoints(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean

        Dim workDataPoints As IEnumerable(Of DataPoint) = work.Elements(Of DataPoint)
        Dim answerDataPoints As IEnumerable(Of DataPoint) = answer.Elements(Of DataPoint)

        If workDataPoints.Count <> answerDataPoints.Count Then Return False

        For i As Integer = 0 To workDataPoints.Count - 1

            Dim workData = workDataPoints.ElementAt(i)
            Dim answerData = answerDataPoints.ElementAt(i)

            If answerData.Bubble3D IsNot Nothing Then
                If workData.Bubble3D Is Nothing Then Return False
                If Not MyBase.IsSameVal_OpenXmlSimpleType(workData.Bubble3D.Val, answerData.Bubble3D.Val) Then Return False
            End If

            If answerData.ChartShapeProperties IsNot Nothing Then
                If workData.ChartShapeProperties Is Nothing Then Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' The work series name must come from a cell reference, so a typed-in name with no
    ''' StringReference fails. Both the reference formula and the first cached text must then equal
    ''' the answer's.
    ''' </summary>
    Private Function IsSameSeriesText(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean

        If work.SeriesText Is Nothing Then Return False
        If work.SeriesText.StringReference Is Nothing Then Return False

        Dim workRange As String = work.SeriesText.StringReference.Formula.InnerText
        Dim answerRange As String = answer.SeriesText.StringReference.Formula.InnerText
        If Not workRange.Equals(answerRange) Then Return False

        ' NumericValue holds the cached point's text, so this compares the series name as it is
        ' displayed.
        Dim workValues As String = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText
        Dim answerValues As String = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText
        If Not workValues.Equals(answerValues) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Category labels are checked in three steps: the range formula must match, then the cached
    ''' point count, then each cached text pairwise in document order.
    ''' </summary>
    Private Function IsSameCategoryAxisData(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean

        Dim workData As CategoryAxisData = work.Elements(Of CategoryAxisData).FirstOrDefault
        Dim answerData As CategoryAxisData = answer.Elements(Of CategoryAxisData).FirstOrDefault

        Dim workRef As StringReference = workData.StringReference
        Dim answerRef As StringReference = answerData.StringReference

        Dim workRange As String = workRef.Formula.InnerText
        Dim answerRange As String = answerRef.Formula.InnerText
        If Not workRange.Equals(answerRange) Then Return False

        ' The declared point counts must agree before any text is walked, so 5 against 6 fails
        ' without reading a single label.
        If workRef.StringCache.PointCount.Val.Value <> answerRef.StringCache.PointCount.Val.Value Then Return False

        Dim workValues As List(Of StringPoint) = workRef.StringCache.Elements(Of StringPoint).ToList
        Dim answerValues As List(Of StringPoint) = answerRef.StringCache.Elements(Of StringPoint).ToList

        For i As Integer = 0 To workValues.Count - 1
            Dim workValue As StringPoint = workValues(i)
            Dim answerValue As StringPoint = answerValues(i)
            If Not workValue.NumericValue.InnerText.Equals(answerValue.NumericValue.InnerText) Then Return False
        Next

        Return True
    End Function


    ''' <summary>
    ''' Legends absent on both sides pass. If both exist, a position present on only one side fails,
    ''' and when the answer sets a position the two values must match, so right against bottom
    ''' fails.
    ''' </summary>
    Private Function IsSameLegend(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        Dim workLegend As Legend = MyBase.WorkDocument.GetLegends(sheetIndex).FirstOrDefault
        Dim answerLegend As Legend = MyBase.AnswerDocument.GetLegends(answerSheetIndex).FirstOrDefault

        If workLegend Is Nothing AndAlso answerLegend Is Nothing Then
            Return True
        ElseIf MyBase.IsExistEither(Of Legend)(workLegend, answerLegend) Then
            Return False
        ElseIf MyBase.IsExistEither(Of LegendPosition)(answerLegend.LegendPosition, workLegend.LegendPosition) Then
            Return False
        ElseIf answerLegend.LegendPosition IsNot Nothing AndAlso _
            Not MyBase.IsSameVal_OpenXmlSimpleType(workLegend.LegendPosition.Val, answerLegend.LegendPosition.Val) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The title is examined only when the work sheet has a chart. The first text run of each title
    ''' is compared first on its text, then on its run properties (font size, then the exact child
    ''' XML). The first default run properties are checked the same way.
    ''' </summary>
    Private Function IsSameGraphTitle(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

        Dim workChart As Chart = MyBase.WorkDocument.GetCharts(sheetIndex).FirstOrDefault
        Dim answerChart As Chart = MyBase.AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault

        If MyBase.IsExistEither(Of Chart)(workChart, answerChart) Then
            Return False
        End If

        If workChart IsNot Nothing Then

            Dim workRun = workChart.Title.ChartText.Descendants(Of Drawing.Run).FirstOrDefault
            Dim answerRun = answerChart.Title.ChartText.Descendants(Of Drawing.Run).FirstOrDefault
            If MyBase.IsExistEither(Of Drawing.Run)(workRun, answerRun) Then
                Return False
            End If

            If MyBase.IsExistEither(Of Drawing.Text)(workRun.Text, answerRun.Text) Then
                Return False
            ElseIf workRun.Text IsNot Nothing AndAlso _
            (Not workRun.Text.InnerText.Equals(answerRun.Text.InnerText)) Then
                Return False
            End If

            Dim workProperties = workRun.RunProperties
            Dim answerProperties = answerRun.RunProperties
            If MyBase.IsExistEither(Of Drawing.RunProperties)(workProperties, answerProperties) Then
                Return False
            ElseIf workProperties IsNot Nothing Then
                If Not MyBase.IsSameVal_OpenXmlSimpleType(workProperties.FontSize, answerProperties.FontSize) Then
                    Return False
                ElseIf Not workProperties.InnerXml.Equals(answerProperties.InnerXml) Then
                    Return False
                End If
            End If

            Dim workDefaultRunProperties As Drawing.DefaultRunProperties = workChart.Title.ChartText.Descendants(Of Drawing.DefaultRunProperties).FirstOrDefault
            Dim answerDefaultRunProperties As Drawing.DefaultRunProperties = answerChart.Title.ChartText.Descendants(Of Drawing.DefaultRunProperties).FirstOrDefault
            If MyBase.IsExistEither(Of Drawing.DefaultRunProperties)(workDefaultRunProperties, answerDefaultRunProperties) Then
                Return False
            ElseIf workDefaultRunProperties IsNot Nothing Then
                If Not MyBase.IsSameVal_OpenXmlSimpleType(workDefaultRunProperties.FontSize, answerDefaultRunProperties.FontSize) Then
                    Return False
                ElseIf Not workDefaultRunProperties.InnerXml.Equals(answerDefaultRunProperties.InnerXml) Then
                    Return False
                End If
            End If

        End If

        Return True

    End Function

End Class
