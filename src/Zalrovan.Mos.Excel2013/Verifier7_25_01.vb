' Grades a bar chart on the 注文数分析 sheet by comparing the work document against the answer
' document, both inherited from AbstractSpreadsheetVerifier. VerifyInner first requires exactly
' two two-cell anchors on the work sheet. It then runs the chart, horizontal axis, vertical axis
' and legend checks in that order, stopping at the first that fails. Each check re-reads the first
' plot area of each sheet by its index and compares chart XML parts: bar settings, data label
' flags, series formulas and cached text, axis titles and legend position. A single mismatch
' anywhere makes the whole result False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports A = DocumentFormat.OpenXml.Drawing

Public Class Verifier7_25_01
    Inherits AbstractSpreadsheetVerifier
    ''' <summary>
    ''' Both documents are located by this same sheet name, so the answer file must use it too.
    ''' </summary>
    Private Const TargetSheetName As String = "注文数分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' The answer sheet may sit at a different position, so its index is looked up separately
        ' and passed alongside the work index to every check.
        Dim answerindex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '回答書/ワーク両方できれていれば2
        Dim anchors = WorkDocument.GetTwoCellAncor(sheetIndex, False)
        ' The work sheet must hold exactly two two-cell anchored drawings, so none, one or three
        ' fail before any chart comparison. The answer document's anchors are not counted.
        If anchors Is Nothing OrElse anchors.Count <> 2 Then Return False
        Dim anchor = anchors.LastOrDefault
        'chartが同じであること
        If Not IsSameBarChart(sheetIndex, answerindex) Then
            Return False
        End If

        '横軸 
        If Not IsSameCategoryAxis(sheetIndex, answerindex) Then
            Return False
        End If

        '縦軸
        If Not IsSameValueAxis(sheetIndex, answerindex) Then
            Return False
        End If

        '凡例
        If Not IsSameLegend(sheetIndex, answerindex) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Compares the first legend of each chart. Both absent passes and a legend on one side only
    ''' fails. Otherwise the position elements must agree in presence and value.
    ''' </summary>
    Private Function IsSameLegend(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        '　凡例のプロパティ
        Dim workLegend = WorkDocument.GetLegends(sheetIndex).FirstOrDefault()
        Dim answerLegend = AnswerDocument.GetLegends(answerSheetIndex).FirstOrDefault()

        '　両方なければOK
        If workLegend Is Nothing AndAlso answerLegend Is Nothing Then
            Return True
        End If

        If IsExistEither(workLegend, answerLegend) Then
            Return False
        End If

        ' This is reached only when both legends exist. The position element is paired the same
        ' way, so a position missing on both sides skips the value check below.
        If IsExistEither(Of LegendPosition)(answerLegend.LegendPosition, workLegend.LegendPosition) Then
            Return False
        End If

        ' When the answer has a position, the work side has one too by this point, so the two
        ' position values, for example right versus bottom, are compared.
        If answerLegend.LegendPosition IsNot Nothing AndAlso Not IsSameVal_OpenXmlSimpleType(workLegend.LegendPosition.Val, answerLegend.LegendPosition.Val) Then
            Return False
        End If

        Return True
    End Function



    ''' <summary>
    ''' チャート（BarChart)が同じか比較
    ''' </summary>
    Private Function IsSameBarChart(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' Only the first plot area and, below, its first BarChart are used. A plot area holding no
        ' bar chart, such as one with only a line chart, leaves the chart lookup empty and fails.
        Dim workPlotArea = WorkDocument.GetPlotAreas(workSheetIndex).FirstOrDefault
        Dim answerPlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If

        Dim workChart = workPlotArea.Elements(Of BarChart).FirstOrDefault
        Dim answerChart = answerPlotArea.Elements(Of BarChart).FirstOrDefault

        If workChart Is Nothing OrElse answerChart Is Nothing Then
            Return False
        End If

        ' Direction (bar or column), grouping (such as clustered or stacked) and the vary-colors
        ' flag must match exactly.
        If Not IsSameVal_OpenXmlSimpleType(workChart.BarDirection.Val, answerChart.BarDirection.Val) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workChart.BarGrouping.Val, answerChart.BarGrouping.Val) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workChart.VaryColors.Val, answerChart.VaryColors.Val) Then
            Return False
        End If

        If Not IsSameDataLables(workChart, answerChart) Then
            Return False
        End If

        ' Only the first series of each chart is compared further, and extra series in either
        ' chart are not looked at.
        Dim workSeries = workChart.Elements(Of BarChartSeries).FirstOrDefault
        Dim answerSeries = answerChart.Elements(Of BarChartSeries).FirstOrDefault

        '系列のvalueが同じか
        If Not IsSameValues(workSeries, answerSeries) Then
            Return False
        End If

        '系列のテキスト
        If Not IsSameSeriesText(workSeries, answerSeries) Then
            Return False
        End If

        '項目名が同じか
        If Not IsSameCategoryAxisData(workSeries, answerSeries) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the chart-level DataLabels element, not per-series labels, and compares its six show
    ''' flags one at a time through IsSameBooleanTypeVal.
    ''' </summary>
    Private Function IsSameDataLables(work As BarChart, answer As BarChart) As Boolean
        Dim workDataLabels = work.Elements(Of DataLabels).FirstOrDefault
        Dim answerDataLabels = answer.Elements(Of DataLabels).FirstOrDefault

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowLegendKey), answerDataLabels.GetFirstChild(Of ShowLegendKey)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowValue), answerDataLabels.GetFirstChild(Of ShowValue)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowCategoryName), answerDataLabels.GetFirstChild(Of ShowCategoryName)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowSeriesName), answerDataLabels.GetFirstChild(Of ShowSeriesName)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowPercent), answerDataLabels.GetFirstChild(Of ShowPercent)) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(workDataLabels.GetFirstChild(Of ShowBubbleSize), answerDataLabels.GetFirstChild(Of ShowBubbleSize)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Matches the series values by reference formula text only, for example Sheet1!$B$2:$B$6. The
    ''' cached numbers are not compared. String.Equals is ordinal, so a reference that differs only
    ''' in letter case counts as different.
    ''' </summary>
    Private Function IsSameValues(work As BarChartSeries, answer As BarChartSeries) As Boolean
        Dim workVals = work.Elements(Of Values).FirstOrDefault
        Dim answerVals = answer.Elements(Of Values).FirstOrDefault

        Dim workFormula = workVals.NumberReference.Formula.InnerText
        Dim answerFormula = answerVals.NumberReference.Formula.InnerText

        If Not workFormula.Equals(answerFormula) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The series name must point at the same cell by formula text. The first cached point text,
    ''' which is the name as displayed, must also match.
    ''' </summary>
    Private Function IsSameSeriesText(work As BarChartSeries, answer As BarChartSeries) As Boolean
        Dim workStr = work.SeriesText.StringReference
        Dim answerStr = answer.SeriesText.StringReference
        Dim workStrFormula = workStr.Formula.InnerText
        Dim answerStrFormula = answerStr.Formula.InnerText
        If Not workStrFormula.Equals(answerStrFormula) Then
            Return False
        End If

        Dim workCacheVal = workStr.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText
        Dim answerCacheVal = answerStr.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText

        If Not workCacheVal.Equals(answerCacheVal) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' For category labels, both references must be present or both absent. When present, the
    ''' formula text, the declared point count and each cached label text must agree.
    ''' </summary>
    Private Function IsSameCategoryAxisData(work As BarChartSeries, answer As BarChartSeries) As Boolean
        Dim workCategoryAxisData = work.Elements(Of CategoryAxisData).FirstOrDefault
        Dim answerCategoryAxisData = answer.Elements(Of CategoryAxisData).FirstOrDefault

        Dim workStr = workCategoryAxisData.StringReference
        Dim answerStr = answerCategoryAxisData.StringReference

        If IsExistEither(workStr, answerStr) Then
            Return False
        ElseIf workStr Is Nothing Then
            'どっちもなかったらOK
            Return True
        End If

        Dim workFormula = workStr.Formula.InnerText
        Dim answerFormula = answerStr.Formula.InnerText
        If Not workFormula.Equals(answerFormula) Then
            Return False
        End If

        ' The declared point counts are compared before the per-point loop. That loop walks the
        ' work list by index and reads the answer point at the same position.
        If Not workStr.StringCache.PointCount.Val.Value = answerStr.StringCache.PointCount.Val.Value Then
            Return False
        End If
        Dim workCacheVal = workStr.StringCache.Elements(Of StringPoint).ToList
        Dim answerCacheVal = answerStr.StringCache.Elements(Of StringPoint).ToList

        For i = 0 To workCacheVal.Count - 1
            Dim wa = workCacheVal(i)
            Dim an = answerCacheVal(i)
            ' Order matters here: labels A, B, C against C, B, A fail at index 0, even though the
            ' two sets are equal.
            If Not wa.NumericValue.InnerText.Equals(an.NumericValue.InnerText) Then
                Return False
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' チャート（BarChart)の横軸が同じか比較
    ''' </summary>
    Private Function IsSameCategoryAxis(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' Both the plot area and a category axis must exist on each side. Unlike the vertical
        ' axis, missing axes on both sides fail.
        Dim workPlotArea = WorkDocument.GetPlotAreas(workSheetIndex).FirstOrDefault
        Dim answerPlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If
        Dim workCatAxis = workPlotArea.Elements(Of CategoryAxis).FirstOrDefault
        Dim answerCatAxis = answerPlotArea.Elements(Of CategoryAxis).FirstOrDefault

        If workCatAxis Is Nothing OrElse answerCatAxis Is Nothing Then
            Return False
        End If

        Dim workTitle = workCatAxis.GetFirstChild(Of Title)()
        Dim answerTitle = answerCatAxis.GetFirstChild(Of Title)()

        ' A title on one side only fails. No title on either side passes without further checks.
        If IsExistEither(workTitle, answerTitle) Then
            Return False
        End If

        If Not workTitle Is Nothing Then
            'タイトルがある場合チェック
            Dim workTitleList = workTitle.Elements(Of ChartText)()
            Dim answerTitleList = answerTitle.Elements(Of ChartText)()

            ' Titles must have the same number of ChartText parts before they are paired by index.
            If Not workTitleList.Count() = answerTitleList.Count() Then
                Return False
            End If
            For i = 0 To workTitleList.Count() - 1
                ' Only the first run of each title text is compared. A title split into the runs
                ' "Monthly" and " orders" therefore matches any title whose first run is
                ' "Monthly".
                Dim workRun = workTitleList(i).Descendants(Of A.Run).FirstOrDefault()
                Dim answerRun = answerTitleList(i).Descendants(Of A.Run).FirstOrDefault()
                If IsExistEither(workRun, answerRun) Then
                    Return False
                ElseIf workRun Is Nothing Then
                    ' A text part with no runs on both sides, such as one holding only a string
                    ' reference, is skipped rather than compared.
                    Continue For
                End If

                If IsExistEither(workRun.Text, answerRun.Text) Then
                    Return False
                End If
                If Not workRun.Text Is Nothing Then
                    If Not workRun.Text.InnerText.Equals(answerRun.Text.InnerText) Then
                        Return False
                    End If
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' チャート（BarChart)の縦軸が同じか比較
    ''' </summary>
    Private Function IsSameValueAxis(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' Uses the same title comparison as the category axis. Here, however, charts that both
        ' lack a value axis are accepted before the one-side check.
        Dim workPlotArea = WorkDocument.GetPlotAreas(workSheetIndex).FirstOrDefault
        Dim answerPlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If
        Dim workValueAxis = workPlotArea.Elements(Of ValueAxis).FirstOrDefault
        Dim answerValueAxis = answerPlotArea.Elements(Of ValueAxis).FirstOrDefault

        If workValueAxis Is Nothing AndAlso answerValueAxis Is Nothing Then
            Return True
        End If

        If IsExistEither(workValueAxis, answerValueAxis) Then
            Return False
        End If

        Dim workTitle = workValueAxis.GetFirstChild(Of Title)()
        Dim answerTitle = answerValueAxis.GetFirstChild(Of Title)()

        If IsExistEither(workTitle, answerTitle) Then
            Return False
        End If

        If Not workTitle Is Nothing Then
            'タイトルがある場合チェック
            Dim workTitleList = workTitle.Elements(Of ChartText)()
            Dim answerTitleList = answerTitle.Elements(Of ChartText)()

            If Not workTitleList.Count() = answerTitleList.Count() Then
                Return False
            End If
            ' Titles are compared pairwise by index, using the first run text only, exactly as for
            ' the horizontal axis.
            For i = 0 To workTitleList.Count() - 1
                Dim workRun = workTitleList(i).Descendants(Of A.Run).FirstOrDefault()
                Dim answerRun = answerTitleList(i).Descendants(Of A.Run).FirstOrDefault()
                If IsExistEither(workRun, answerRun) Then
                    Return False
                ElseIf workRun Is Nothing Then
                    Continue For
                End If

                If IsExistEither(workRun.Text, answerRun.Text) Then
                    Return False
                End If
                If Not workRun.Text Is Nothing Then
                    If Not workRun.Text.InnerText.Equals(answerRun.Text.InnerText) Then
                        Return False
                    End If
                End If
            Next
        End If

        Return True

    End Function


End Class
