' Grades a pie chart on the sheet named by TargetSheetName by comparing the user's document with
' the answer document. VerifyInner first requires exactly one two-cell anchor at a fixed position,
' then IsSamePieChart checks the legend and hands off to IsSamePlotArea. IsSamePlotArea compares
' vary-colors, data labels, first slice angle, series values, data points, series name or title,
' and category labels. Each helper returns False at the first difference, and the overall result
' is True only when every check passes. WorkDocument and AnswerDocument come from the base class
' and are read by every method.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports DocumentFormat.OpenXml.Drawing

''' <summary>
'''  【Excel 2013】5.36.1　　円グラフ設定
''' </summary>
Public Class Verifier5_36_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 解答用シートシート名
    ''' </summary>
    ''' <remarks></remarks>
    Const TargetSheetName As String = "研修受講対象者"

    ''' <summary>
    ''' 解答用グラフ名
    ''' </summary>
    ''' <remarks></remarks>
    Const TargetGraphName As String = "対象人数"

    ''' <summary>
    ''' 検証を行います。
    ''' </summary>
    ''' <returns>検証結果。問題なければ true、誤りがあれば false。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' The sheet is looked up by name separately in each document, so the two indexes may
        ' differ, and each later call is given the index that belongs to its own document.
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '解答用シートに複数セル群アンカーがあるか
        '2-7：解答用との比較シートにて、グラフの配置位置が解答と一致すること。
        '2-8：グラフのサイズが解答と一致すること。
        Dim twoCellAnchorList = WorkDocument.GetTwoCellAncor(sheetIndex, False)
        ' OrElse keeps Count from being read when the list is Nothing. Zero anchors or two or more
        ' anchors both fail, so an extra chart or shape on the sheet fails the whole check.
        If twoCellAnchorList Is Nothing OrElse
            twoCellAnchorList.Count <> 1 Then
            Return False
        End If

        ' Because the count is exactly one, this is the only anchor and cannot be Nothing here.
        Dim twoCellAnchor = twoCellAnchorList.FirstOrDefault
        ' The anchor is checked against the fixed arguments 11, "I", 23, "K" and not against the
        ' answer document, so both position and size are tied to these literals.
        If IsSameCellAddress(twoCellAnchor, 11, "I", 23, "K") = False Then
            Return False
        End If

        '2-1：3-D円グラフに対し、凡例が「右」に表示されていること。
        If IsSamePieChart(sheetIndex, answerSheetIndex) = False Then
            ' This is reached only after the anchor check passes, so chart contents are never
            ' inspected for a misplaced chart.
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 円グラフに対し、問題が無いか検証を行います。
    ''' </summary>
    ''' <param name="sheetIndex">シート番号</param>
    ''' <param name="answerSheetIndex">解答シート番号</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSamePieChart(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        '凡例の表示位置が解答と一致するか
        If Not IsSameLegend(sheetIndex, answerSheetIndex) Then Return False

        'プロットエリアに対し、比較を行う
        If Not IsSamePlotArea(sheetIndex, answerSheetIndex) Then Return False

        ' The legend is checked before the plot area, and AndAlso-style early returns mean a
        ' legend mismatch skips every plot-area comparison.
        Return True
    End Function

    ''' <summary>
    ''' プロットエリアが解答と一致するか検証を行います。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="answerSheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSamePlotArea(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' Only the first plot area of each sheet is used, matching the single-anchor rule enforced
        ' in VerifyInner.
        Dim workPlotArea = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault
        Dim answerPlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If

        Dim workPieChart = workPlotArea.Elements(Of PieChart)().FirstOrDefault
        Dim answerPieChart = answerPlotArea.Elements(Of PieChart)().FirstOrDefault

        ' A plot area holding no PieChart element fails here, before any data labels or series are
        ' read.
        If workPieChart Is Nothing OrElse answerPieChart Is Nothing Then
            Return False
        End If

        'グラフのデータラベルの設定が解答の条件と一致する
        '2-4：データラベルに種類名、分類名、値が含まれること。
        Dim workDataLabels = workPieChart.Elements(Of DataLabels)().FirstOrDefault
        ' Either DataLabels may be Nothing; IsSameDataLables handles absence on both sides before
        ' reading children.
        Dim answerDataLabels = answerPieChart.Elements(Of DataLabels)().FirstOrDefault


        '先頭のスライスの角度を取得
        Dim workFirstSliceAngle = workPieChart.Elements(Of FirstSliceAngle).FirstOrDefault
        Dim answerFirstSliceAngle = answerPieChart.Elements(Of FirstSliceAngle).FirstOrDefault

        'データポイントの色等が解答と一致するか検証
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workPieChart.VaryColors.Val,
                                                            answerPieChart.VaryColors.Val) Then
            ' VaryColors is dereferenced directly, so both pie charts are expected to carry that
            ' element.
            Return False
        End If


        If Not IsSameDataLables(workDataLabels, answerDataLabels) Then
            Return False
        End If


        ' Reaching this test means the work angle is read below only when the answer has one and
        ' this check did not reject the pair.
        If IsExistEither(workFirstSliceAngle, answerFirstSliceAngle) Then
            Return False
        End If

        ' When the answer has no first slice angle, any value in the work chart is accepted.
        If answerFirstSliceAngle IsNot Nothing AndAlso
           Not IsSameVal_OpenXmlSimpleType(Of UInt16Value)(workFirstSliceAngle.Val,
                                                          answerFirstSliceAngle.Val) Then
            Return False
        End If

        '系列：系列値が解答と一致するか
        '2-5：  グラフの系列に「受講者数」の項目の値が表示されていること。
        Dim workPieSeries = workPieChart.Elements(Of PieChartSeries).FirstOrDefault
        ' Only the first series of each chart is compared; later series are not examined.
        Dim answerPieSeries = answerPieChart.Elements(Of PieChartSeries).FirstOrDefault

        '値が一致するか検証
        If Not IsSameValues(workPieSeries, answerPieSeries) Then
            Return False
        End If

        'データポイントの色等が解答と一致するか検証
        If Not IsSameDataPoints(workPieSeries, answerPieSeries) Then
            Return False
        End If

        'グラフのシリーズ名が解答と一致する
        '2-6：グラフタイトルに「対象人数」と表示されていること。
        If Not IsSameSeriesText(workPieSeries, answerPieSeries) AndAlso
           Not IsSameGraphTitle(sheetIndex) Then
            Return False
        End If

        'ラベルの項目軸（ラベル範囲）が一致しているか検証
        If Not IsSameCategoryAxisData(workPieSeries, answerPieSeries) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 凡例が一致しているか検証を行います。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameLegend(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        Dim workLegend = WorkDocument.GetLegends(sheetIndex).FirstOrDefault
        Dim answerLegend = AnswerDocument.GetLegends(answerSheetIndex).FirstOrDefault

        ' Two charts without legends count as matching; IsExistEither is consulted only when at
        ' least one legend exists.
        If workLegend Is Nothing AndAlso answerLegend Is Nothing Then
            Return True
        ElseIf IsExistEither(workLegend, answerLegend) Then
            Return False
        End If

        ' The position element is compared only after both legends are known to be present, and
        ' its value is read only when the answer has one.
        If IsExistEither(answerLegend.LegendPosition, workLegend.LegendPosition) Then
            Return False
        End If

        If answerLegend.LegendPosition IsNot Nothing AndAlso
            Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of LegendPositionValues))(workLegend.LegendPosition.Val, answerLegend.LegendPosition.Val) Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Compares the data label display flags one at a time. The first differing flag ends the chain
    ''' with False, and both DataLabels being absent counts as a match.
    ''' </summary>
    Private Function IsSameDataLables(work As DataLabels, answer As DataLabels) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then

            Return True

        ElseIf IsExistEither(work, answer) Then

            Return False

        ElseIf Not IsSameBooleanTypeVal(Of ShowLegendKey)(work.GetFirstChild(Of ShowLegendKey),
                                                          answer.GetFirstChild(Of ShowLegendKey)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowValue)(work.GetFirstChild(Of ShowValue),
                                                      answer.GetFirstChild(Of ShowValue)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowCategoryName)(work.GetFirstChild(Of ShowCategoryName),
                                                             answer.GetFirstChild(Of ShowCategoryName)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowSeriesName)(work.GetFirstChild(Of ShowSeriesName),
                                                           answer.GetFirstChild(Of ShowSeriesName)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowPercent)(work.GetFirstChild(Of ShowPercent),
                                                        answer.GetFirstChild(Of ShowPercent)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowBubbleSize)(work.GetFirstChild(Of ShowBubbleSize),
                                                           answer.GetFirstChild(Of ShowBubbleSize)) Then
            Return False
        ElseIf Not IsSameBooleanTypeVal(Of ShowLeaderLines)(work.GetFirstChild(Of ShowLeaderLines),
                                                            answer.GetFirstChild(Of ShowLeaderLines)) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 値が一致しているか検証を行います。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameValues(work As PieChartSeries, answer As PieChartSeries) As Boolean

        Dim workValues = work.Elements(Of Values).FirstOrDefault
        Dim answerValues = answer.Elements(Of Values).FirstOrDefault

        ' Only the formula text of the value range is compared, not the cached numbers. The
        ' comparison is exact, so "Sheet!$C$4:$C$8" and "Sheet!C4:C8" would not match.
        Dim workReference = workValues.NumberReference.Formula.InnerText
        Dim answerReference = answerValues.NumberReference.Formula.InnerText

        If Not workReference.Equals(answerReference) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' グラフのデータポイントに対し、検証を行います。
    ''' </summary>
    ''' <param name="work"></param>
    ''' <param name="answer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameDataPoints(work As PieChartSeries, answer As PieChartSeries) As Boolean

        ' Points are paired by position, not by their index element, so both series must list
        ' their overrides in the same order.
        Dim workDataPoints = work.Elements(Of DataPoint)()
        Dim answerDataPoints = answer.Elements(Of DataPoint)()

        'データポイントの数が違っていればエラー
        If workDataPoints.Count <> answerDataPoints.Count Then
            Return False
        End If

        'データポイント数ループ
        For index As Integer = 0 To workDataPoints.Count - 1

            Dim workDataPoint = workDataPoints.ElementAt(index)
            Dim answerDataPoint = answerDataPoints.ElementAt(index)

            ' Bubble3D is compared only when the answer point has it; a work-only Bubble3D is
            ' ignored.
            If answerDataPoint.Bubble3D IsNot Nothing Then

                If workDataPoint.Bubble3D Is Nothing Then
                    'BooleanTypeが存在しない場合はエラー
                    Return False
                ElseIf Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workDataPoint.Bubble3D.Val, answerDataPoint.Bubble3D.Val) Then
                    'データポイントの色等が解答と一致しない場合はエラー
                    Return False
                End If

            End If

            ' Only the presence of shape properties is checked, so any fill or line content in the
            ' work point passes.
            If answerDataPoint.ChartShapeProperties IsNot Nothing Then
                If workDataPoint.ChartShapeProperties Is Nothing Then
                    Return False
                End If
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' グラフタイトルの名称と解答が一致しているか検証を行います。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameGraphTitle(sheetIndex As Integer) As Boolean

        ' The first chart on the work sheet is used; no answer chart is read, because the expected
        ' title is the TargetGraphName constant.
        Dim workChart = WorkDocument.GetCharts(sheetIndex).FirstOrDefault

        If workChart.Title Is Nothing Then Return False
        If workChart.Title.ChartText Is Nothing Then Return False

        ' Only the first text run is compared, so the full title must sit in that one run to
        ' match.
        Dim workTitleRun = workChart.Title.ChartText.Descendants(Of Drawing.Run)().FirstOrDefault

        If workTitleRun Is Nothing Then Return False
        If workTitleRun.Text Is Nothing Then Return False

        Dim workTitle = workTitleRun.Text.InnerText

        ' String.Equals is ordinal and case-sensitive, so surrounding spaces or a differently
        ' split title fail.
        Return TargetGraphName.Equals(workTitle)
    End Function

    ''' <summary>
    ''' シリーズ名を示す文字列が一致しているか検証を行います。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameSeriesText(work As PieChartSeries, answer As PieChartSeries) As Boolean

        'シリーズ名の数式が正しく設定されているか検証
        If work.SeriesText Is Nothing Then
            Return False
        End If

        ' Null checks cover only the work side; the answer side's series text and string reference
        ' are read directly below.
        If work.SeriesText.StringReference Is Nothing Then
            Return False
        End If

        ' The reference formula must match exactly before the cached name is compared.
        Dim workStringReferenceString = work.SeriesText.StringReference.Formula.InnerText
        Dim answerStringReferenceString = answer.SeriesText.StringReference.Formula.InnerText


        If Not workStringReferenceString.Equals(answerStringReferenceString) Then
            Return False
        End If

        '計算されたシリーズ名の文字列が解答と一致しない場合にエラーとする
        Dim workCachedSeriesText = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText
        Dim answerCachedSeriesText = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText

        If Not workCachedSeriesText.Equals(answerCachedSeriesText) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' ラベルの項目軸（ラベル範囲）が一致しているか検証を行います。
    ''' </summary>
    ''' <param name="work"></param>
    ''' <param name="answer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameCategoryAxisData(work As PieChartSeries, answer As PieChartSeries) As Boolean

        Dim workCategoryAxisData = work.Elements(Of CategoryAxisData)().FirstOrDefault
        Dim answerCategoryAxisData = answer.Elements(Of CategoryAxisData)().FirstOrDefault

        Dim workStringReference = workCategoryAxisData.StringReference
        Dim answerStringReference = answerCategoryAxisData.StringReference

        'ラベルの項目軸（ラベル範囲）の数式が正しく設定されているか検証
        Dim workStringRefText = workStringReference.Formula.InnerText
        Dim answerStringRefText = answerStringReference.Formula.InnerText

        If Not workStringRefText.Equals(answerStringRefText) Then Return False

        'ラベルの項目軸（ラベル範囲）内に値がセットされているか検証
        Dim workValue = workStringReference.StringCache.PointCount.Val.Value
        Dim answerValue = answerStringReference.StringCache.PointCount.Val.Value
        If workValue <> answerValue Then Return False

        'キャッシュとして記録されているポイント(値)を取り出す
        Dim workStringPoints = workStringReference.StringCache.Elements(Of StringPoint).ToList
        Dim answerCategoryStringPoints = answerStringReference.StringCache.Elements(Of StringPoint).ToList

        ' The loop runs over the work list, so the answer list must hold at least as many points
        ' for the indexing below.
        For i = 0 To workStringPoints.Count - 1

            Dim workStringPoint = workStringPoints(i)
            Dim answerCategoryStringPoint = answerCategoryStringPoints(i)

            '各セルの値に誤りが無いか検証する
            Dim workNumValue = workStringPoint.NumericValue.InnerText
            Dim answerNumValCategory = answerCategoryStringPoint.NumericValue.InnerText

            ' Each category label is compared as exact text in list order; a reordered or renamed
            ' category fails.
            If Not workNumValue.Equals(answerNumValCategory) Then Return False

        Next

        Return True

    End Function

End Class
