' Compares the pie chart in the work file with the one in the answer workbook. VerifyInner looks
' on the WorkSheetName sheet. VerifyRealInner first tries the GraphSheetName sheet and, for the
' work file only, falls back to WorkSheetName. Both require exactly one plot area and then hand
' over to IsSameChart. IsSamePlotArea takes the first pie chart of each side and checks, in order,
' varied colours, data labels and the first slice angle, then the first series' values, data
' points, series name and category labels. The first difference ends the chain with False.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_24_01クラス
''' 円グラフの値チェック
''' </summary>
Public Class Verifier6_24_01
    Inherits AbstractSpreadsheetVerifier

    Private Const WorkSheetName As String = "優勝集計"
    Private Const GraphSheetName As String = "国別優勝回数グラフ"

    Protected Overrides Function VerifyInner() As Boolean

        ' 6.24_01_円グラフの値チェック
        ' 6.25_03_[グラフ要素の追加・変更（データラベル）の値チェック]（作成するシートの前段）
        ' ・値:「データラベル」の表示

        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(WorkSheetName)

        ' A missing sheet returns False here, before GetPlotAreas is called with a negative index.
        If WorkSheetIndex < 0 Then
            Return False
        End If

        ' 円グラフの確認
        If WorkDocument.GetPlotAreas(WorkSheetIndex).Count() <> 1 Then
            Return False
        End If

        If IsSameChart(WorkSheetIndex, AnswerSheetIndex) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Unlike VerifyInner, this looks for the chart on the GraphSheetName sheet first.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(GraphSheetName)
        ' The answer index comes from GraphSheetName only; the fallback below changes just the
        ' work index.
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(GraphSheetName)

        ' When the work file has no chart sheet, the chart is searched for on the WorkSheetName
        ' sheet instead, so a chart left embedded there can still pass.
        If WorkSheetIndex < 0 Then
            WorkSheetIndex = WorkDocument.GetSheetIndex(WorkSheetName)
            If WorkSheetIndex < 0 Then
                Return False
            End If
        End If

        ' 円グラフの確認
        If WorkDocument.GetPlotAreas(WorkSheetIndex).Count() <> 1 Then
            Return False
        End If

        If IsSameChart(WorkSheetIndex, AnswerSheetIndex) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameChart(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        If IsSamePlotArea(sheetIndex, answerSheetIndex) = False Then
            Return False
        End If

        Return True
    End Function

    ' 作業ファイルと模範解答データのグラフ要素を比較する
    Private Function IsSamePlotArea(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Only the first plot area of each side is taken, and a missing one on either side fails
        ' at once.
        Dim workPlotArea As PlotArea = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault()
        Dim answerPlotArea As PlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault()

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If

        ' A chart of another type, such as a bar chart, has no PieChart child and fails here.
        Dim pieChart As PieChart = workPlotArea.Elements(Of PieChart).FirstOrDefault()
        Dim answerPieChart = answerPlotArea.Elements(Of PieChart).FirstOrDefault()

        If pieChart Is Nothing OrElse answerPieChart Is Nothing Then
            Return False
        End If

        ' These may be Nothing; IsSameDataLables and the slice-angle check below deal with that
        ' case.
        Dim workDataLabels As DataLabels = pieChart.Elements(Of DataLabels).FirstOrDefault()
        Dim answerDataLabels As DataLabels = answerPieChart.Elements(Of DataLabels).FirstOrDefault()

        Dim workFirstSliceAngle = pieChart.Elements(Of FirstSliceAngle)().FirstOrDefault()
        Dim answerFirstSliceAngle = answerPieChart.Elements(Of FirstSliceAngle)().FirstOrDefault()

        ' 各データポイントに個別の色指定
        If IsSameVal_OpenXmlSimpleType(pieChart.VaryColors.Val, answerPieChart.VaryColors.Val) = False Then
            Return False
        End If

        ' データラベル
        If IsSameDataLables(workDataLabels, answerDataLabels) = False Then
            Return False
        End If

        ' 先頭スライスの位置
        If IsExistEither(workFirstSliceAngle, answerFirstSliceAngle) Then
            Return False
        End If

        ' When both angles are present their values must match; for example, 0 against 90 degrees
        ' fails. When both are absent, nothing more is checked.
        If answerFirstSliceAngle IsNot Nothing Then
            If IsSameVal_OpenXmlSimpleType(workFirstSliceAngle.Val, answerFirstSliceAngle.Val) = False Then
                Return False
            End If
        End If

        ' Only the first series of each pie is compared, and the four checks below all read these
        ' two objects.
        Dim workPieChartSeries As PieChartSeries = pieChart.Elements(Of PieChartSeries).FirstOrDefault()
        Dim answerPieChartSeries As PieChartSeries = answerPieChart.Elements(Of PieChartSeries).FirstOrDefault()

        ' データ系列
        If IsSameValues(workPieChartSeries, answerPieChartSeries) = False Then
            Return False
        End If

        'データ要素（ポイント）
        If IsSameDataPoints(workPieChartSeries, answerPieChartSeries) = False Then
            Return False
        End If

        'データ系列名
        If IsSameSeriesText(workPieChartSeries, answerPieChartSeries) = False Then
            Return False
        End If

        'データ項目名
        If IsSameCategoryAxisData(workPieChartSeries, answerPieChartSeries) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Two charts without data labels count as equal. Otherwise each flag, from legend key to
    ''' leader lines, is compared in turn through IsSameBooleanTypeVal, and the first mismatch
    ''' fails.
    ''' </summary>
    Private Function IsSameDataLables(ByVal work As DataLabels, ByVal answer As DataLabels) As Boolean
        ' データラベル
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        ' The GetFirstChild calls below read both objects, so this step must reject the case where
        ' only one side has data labels.
        If IsExistEither(work, answer) Then
            Return False
        End If

        ' データラベル-凡例マーカー
        If IsSameBooleanTypeVal(Of ShowLegendKey)( _
            work.GetFirstChild(Of ShowLegendKey)(), _
            answer.GetFirstChild(Of ShowLegendKey)() _
            ) = False Then
            Return False
        End If

        ' データラベル-値
        If IsSameBooleanTypeVal(Of ShowValue)( _
            work.GetFirstChild(Of ShowValue)(), _
            answer.GetFirstChild(Of ShowValue)() _
            ) = False Then
            Return False
        End If

        ' データラベル-項目名
        If IsSameBooleanTypeVal(Of ShowCategoryName)( _
            work.GetFirstChild(Of ShowCategoryName)(), _
            answer.GetFirstChild(Of ShowCategoryName)() _
            ) = False Then
            Return False
        End If

        ' データラベル-系列名
        If IsSameBooleanTypeVal(Of ShowSeriesName)( _
            work.GetFirstChild(Of ShowSeriesName)(), _
            answer.GetFirstChild(Of ShowSeriesName)() _
            ) = False Then
            Return False
        End If

        ' データラベル-百分率
        If IsSameBooleanTypeVal(Of ShowPercent)( _
            work.GetFirstChild(Of ShowPercent)(), _
            answer.GetFirstChild(Of ShowPercent)() _
            ) = False Then
            Return False
        End If

        ' データラベル-バブルサイズ
        If IsSameBooleanTypeVal(Of ShowBubbleSize)( _
            work.GetFirstChild(Of ShowBubbleSize)(), _
            answer.GetFirstChild(Of ShowBubbleSize)() _
            ) = False Then
            Return False
        End If

        ' データラベル-引出線
        If IsSameBooleanTypeVal(Of ShowLeaderLines)( _
            work.GetFirstChild(Of ShowLeaderLines)(), _
            answer.GetFirstChild(Of ShowLeaderLines)() _
            ) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares the formula text of the number references behind the series values, not the cached
    ''' numbers. String.Equals is ordinal and case-sensitive, so the same range written as $B$2:$B$5
    ''' on one side and B2:B5 on the other counts as different.
    ''' </summary>
    Private Function IsSameValues(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean
        ' データ系列の値
        Dim workValues As Values = work.Elements(Of Values)().FirstOrDefault()
        Dim answerValues As Values = answer.Elements(Of Values)().FirstOrDefault()

        ' Both series must have Values with a NumberReference and a Formula, because the chain is
        ' read without Nothing tests.
        Dim workValuesText = workValues.NumberReference.Formula.InnerText
        Dim answerValuesText = answerValues.NumberReference.Formula.InnerText

        If workValuesText.Equals(answerValuesText) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' After their counts agree, data points are paired by their position in the series, not by
    ''' their index child.
    ''' </summary>
    Private Function IsSameDataPoints(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean
        ' データ要素
        Dim workDataPoints = (From datapoint In work.Elements(Of DataPoint)() Select datapoint)
        Dim answerDataPoints = (From datapoint In answer.Elements(Of DataPoint)() Select datapoint)

        ' For example, an answer with three separately formatted slices and a work chart with two
        ' fails here.
        If workDataPoints.Count() <> answerDataPoints.Count() Then
            Return False
        End If

        For i As Integer = 0 To workDataPoints.Count() - 1
            Dim workDataPoint As DataPoint = workDataPoints.ElementAt(i)
            Dim answerDataPoint As DataPoint = answerDataPoints.ElementAt(i)

            ' 3-D 効果
            If answerDataPoint.Bubble3D IsNot Nothing Then
                If workDataPoint.Bubble3D Is Nothing Then
                    Return False
                End If
                If IsSameVal_OpenXmlSimpleType(workDataPoint.Bubble3D.Val, answerDataPoint.Bubble3D.Val) = False Then
                    Return False
                End If
            End If

            ' For shape properties only their presence is required, so any fill or line on the
            ' work point satisfies an answer point that has one.
            If answerDataPoint.ChartShapeProperties IsNot Nothing Then
                If workDataPoint.ChartShapeProperties Is Nothing Then
                    Return False
                End If
            End If

        Next
        Return True
    End Function

    ''' <summary>
    ''' Requires a work series name taken from a cell reference; a typed-in name, which has no
    ''' StringReference, fails. Both the reference formula and the first cached text are then
    ''' compared with the answer.
    ''' </summary>
    Private Function IsSameSeriesText(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean
        ' データ系列名
        Dim workSeriesText As SeriesText = work.SeriesText
        Dim answerSeriesText As SeriesText = answer.SeriesText

        If workSeriesText Is Nothing Then
            Return False
        End If

        If workSeriesText.StringReference Is Nothing Then
            Return False
        End If

        Dim workSeriesTextText = workSeriesText.StringReference.Formula.InnerText
        Dim answerSeriesTextText = answerSeriesText.StringReference.Formula.InnerText

        If workSeriesTextText.Equals(answerSeriesTextText) = False Then
            Return False
        End If

        ' Only the first cached point is compared, and its text is the displayed series name.
        Dim workStringPointText = workSeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault().NumericValue.InnerText
        Dim answerStringPointText = answerSeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault().NumericValue.InnerText

        If workStringPointText.Equals(answerStringPointText) = False Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Category labels must come from a string reference on both sides. The formula text, the
    ''' declared point count and then each cached label text are compared, in that order.
    ''' </summary>
    Private Function IsSameCategoryAxisData(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean
        ' データ項目ラベル
        Dim workCategoryAxisData As CategoryAxisData = work.Elements(Of CategoryAxisData)().FirstOrDefault()
        Dim answerCategoryAxisData As CategoryAxisData = answer.Elements(Of CategoryAxisData)().FirstOrDefault()

        Dim workStringReference As StringReference = workCategoryAxisData.StringReference
        Dim answerStringReference As StringReference = answerCategoryAxisData.StringReference

        Dim workFormulaValue = workStringReference.Formula.InnerText
        Dim answerFormulaValue = answerStringReference.Formula.InnerText

        If workFormulaValue.Equals(answerFormulaValue) = False Then
            Return False
        End If
        ' Equal declared counts are checked before the loop, which indexes answerStringPoints with
        ' the work positions.
        If workStringReference.StringCache.PointCount.Val.Value <> answerStringReference.StringCache.PointCount.Val.Value Then
            Return False
        End If

        Dim workStringPoints = (From stringpoint In workStringReference.StringCache.Elements(Of StringPoint)() Select stringpoint).ToList
        Dim answerStringPoints = (From stringpoint In answerStringReference.StringCache.Elements(Of StringPoint)() Select stringpoint).ToList
        ' Labels are paired by position, work label i against answer label i, so the same names in
        ' another order fail.
        For i As Integer = 0 To workStringPoints.Count - 1

            Dim workStringPoint = workStringPoints.Item(i)
            Dim answerStringPoint = answerStringPoints.Item(i)

            If workStringPoint.NumericValue.InnerText.Equals(answerStringPoint.NumericValue.InnerText) = False Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
