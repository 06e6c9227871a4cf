' Compares the pie chart on the 研修受講対象者 sheet of the work document with the one in the answer
' document, and returns False at the first difference it finds. VerifyInner first requires exactly
' one two-cell anchor on the work sheet. IsSamePieChart then checks the legend, followed by the
' plot area. The plot-area check walks the chart-level data labels, the first-slice angle, and the
' first series' values, data points, name, categories and own data labels. Every comparison uses
' the sheet indexes found once in VerifyInner, and pairs elements by taking the first match of
' each type on both sides.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Core

Public Class Verifier5_37_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' The same name is used to locate the sheet in both the work and the answer document.
    ''' </summary>
    Private Const TargetSheetName = "研修受講対象者"

    Protected Overrides Function VerifyInner() As Boolean

        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the work sheet's anchors are counted. A missing list, or any count other than one
        ' (no drawing, or a chart plus another shape), fails before any chart property is read.
        Dim twoCellAnchorList = WorkDocument.GetTwoCellAncor(sheetIndex, False)
        If twoCellAnchorList Is Nothing OrElse twoCellAnchorList.Count <> 1 Then
            Return False
        End If

        '---------------------------------
        '棒グラフが1つあるか

        If Not IsSamePieChart(sheetIndex, answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The legend is checked before the plot area, and the first failing part decides the result,
    ''' so later parts are not inspected.
    ''' </summary>
    Private Function IsSamePieChart(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

        '「凡例」設定の検査
        If Not IsSameLegend(sheetIndex, answerSheetIndex) Then
            Return False
        End If

        'グラフ内の標準形状設定の検査
        If Not IsSamePlotArea(sheetIndex, answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameLegend(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

        ' Only the first legend found on each side is compared; any further legends are ignored.
        Dim legendW = WorkDocument.GetLegends(sheetIndex).FirstOrDefault()
        Dim legendA = AnswerDocument.GetLegends(answerSheetIndex).FirstOrDefault()

        ' 凡例が表示されていないことの確認
        If legendW Is Nothing AndAlso legendA Is Nothing Then
            Return True ' 存在しなければOK
        End If

        ' Past this point both legends are dereferenced directly, so a legend present on only one
        ' side has to be rejected here.
        If IsExistEither(legendW, legendA) Then
            Return False
        End If

        ' The arguments are given answer-first here. A position present on one side only fails. If
        ' neither legend has a position element, the value check below is skipped and the legend
        ' passes.
        If IsExistEither(legendA.LegendPosition, legendW.LegendPosition) Then
            Return False
        End If

        If legendA.LegendPosition IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(legendW.LegendPosition.Val, legendA.LegendPosition.Val) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares two data-label blocks and serves both the chart-wide labels and the first series'
    ''' labels. Both absent counts as equal. Otherwise the seven Show flags, the shape properties,
    ''' the text body properties and the extension list are checked in that order.
    ''' </summary>
    Private Function IsSameDataLables(
        work As DataLabels, answer As DataLabels) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        'データラベルに含める項目
        If Not IsSameBooleanTypeVal(Of ShowLegendKey)(work.GetFirstChild(Of ShowLegendKey)(), answer.GetFirstChild(Of ShowLegendKey)()) Then
            Return False
        End If
        If Not IsSameBooleanTypeVal(Of ShowValue)(work.GetFirstChild(Of ShowValue)(), answer.GetFirstChild(Of ShowValue)()) Then
            Return False
        End If
        If Not IsSameBooleanTypeVal(Of ShowCategoryName)(work.GetFirstChild(Of ShowCategoryName)(), answer.GetFirstChild(Of ShowCategoryName)()) Then
            Return False
        End If
        If Not IsSameBooleanTypeVal(Of ShowSeriesName)(work.GetFirstChild(Of ShowSeriesName)(), answer.GetFirstChild(Of ShowSeriesName)()) Then
            Return False
        End If
        If Not IsSameBooleanTypeVal(Of ShowPercent)(work.GetFirstChild(Of ShowPercent)(), answer.GetFirstChild(Of ShowPercent)()) Then
            Return False
        End If
        If Not IsSameBooleanTypeVal(Of ShowBubbleSize)(work.GetFirstChild(Of ShowBubbleSize)(), answer.GetFirstChild(Of ShowBubbleSize)()) Then
            Return False
        End If
        If Not IsSameBooleanTypeVal(Of ShowLeaderLines)(work.GetFirstChild(Of ShowLeaderLines)(), answer.GetFirstChild(Of ShowLeaderLines)()) Then
            Return False
        End If

        'スタイル（薄い灰色、薄い灰色・背景1、白・背景1）の確認
        Dim shapePropertiesW = work.GetFirstChild(Of ShapeProperties)()
        Dim shapePropertiesA = answer.GetFirstChild(Of ShapeProperties)()
        ' Shape properties are compared as raw InnerXml strings, so any difference in the
        ' serialized XML fails, even one that would render the same.
        If IsExistEither(shapePropertiesW, shapePropertiesA) Then
            Return False
        Else
            If shapePropertiesA IsNot Nothing Then
                If Not shapePropertiesA.InnerXml.Equals(shapePropertiesW.InnerXml) Then
                    Return False
                End If
            End If
        End If

        '文字の設定の確認（文字サイズ 10 pt、中央揃え）
        Dim textPropertiesW = work.GetFirstChild(Of TextProperties)()
        Dim textPropertiesA = answer.GetFirstChild(Of TextProperties)()
        If IsExistEither(textPropertiesW, textPropertiesA) Then
            Return False
        Else
            ' Only the bodyPr attributes are compared, each answer-first; the run and paragraph
            ' settings inside the text properties are not examined here.
            If textPropertiesA IsNot Nothing Then

                'Anchor
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.Anchor, textPropertiesW.BodyProperties.Anchor) Then
                    Return False
                End If

                'AnchorCenter
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.AnchorCenter, textPropertiesW.BodyProperties.AnchorCenter) Then
                    Return False
                End If

                'HorizontalOverflow
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.HorizontalOverflow, textPropertiesW.BodyProperties.HorizontalOverflow) Then
                    Return False
                End If

                'Rotation
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.Rotation, textPropertiesW.BodyProperties.Rotation) Then
                    Return False
                End If

                'UseParagraphSpacing
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.UseParagraphSpacing, textPropertiesW.BodyProperties.UseParagraphSpacing) Then
                    Return False
                End If

                'Vertical
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.Vertical, textPropertiesW.BodyProperties.Vertical) Then
                    Return False
                End If

                'VerticalOverflow
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.VerticalOverflow, textPropertiesW.BodyProperties.VerticalOverflow) Then
                    Return False
                End If

                'Wrap
                If Not IsSameVal_OpenXmlSimpleType(textPropertiesA.BodyProperties.Wrap, textPropertiesW.BodyProperties.Wrap) Then
                    Return False
                End If

            End If
        End If

        'レイアウト設定の確認
        Dim extensionListW = work.GetFirstChild(Of ExtensionList)()
        Dim extensionListA = answer.GetFirstChild(Of ExtensionList)()
        If IsExistEither(extensionListW, extensionListA) Then
            Return False
        Else
            If extensionListA IsNot Nothing Then
                ' An empty c15:layout element is removed from both sides before comparing. An
                ' extension list that differs only by that self-closing tag therefore still
                ' matches, while any other extension content must be identical text.
                If Not extensionListA.InnerXml.Replace("<c15:layout />", String.Empty).Equals(extensionListW.InnerXml.Replace("<c15:layout />", String.Empty)) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    Private Function IsSamePlotArea(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

        Dim plotW = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault()
        Dim plotA = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault()
        ' A missing plot area on either side fails outright rather than counting as equal.
        If plotW Is Nothing OrElse plotA Is Nothing Then
            Return False
        End If

        ' Only the first PieChart in each plot area is used; a chart of another type leaves this
        ' Nothing, and the check below then fails.
        Dim pieChartW As PieChart = plotW.Elements(Of PieChart)().FirstOrDefault()
        Dim pieChartA As PieChart = plotA.Elements(Of PieChart)().FirstOrDefault()

        If pieChartW Is Nothing OrElse pieChartA Is Nothing Then
            Return False
        End If

        ' The data labels and first-slice angle may be Nothing; IsSameDataLables and the
        ' first-slice check below handle their absence.
        Dim datalabelsW = pieChartW.Elements(Of DataLabels)().FirstOrDefault()
        Dim datalabelsA = pieChartA.Elements(Of DataLabels)().FirstOrDefault()

        Dim firstSliceAngleW = pieChartW.Elements(Of FirstSliceAngle)().FirstOrDefault()
        Dim firstSliceAngleA = pieChartA.Elements(Of FirstSliceAngle)().FirstOrDefault()

        'データの設定の確認（データごとに色を変える）
        If Not IsSameVal_OpenXmlSimpleType(pieChartW.VaryColors.Val, pieChartA.VaryColors.Val) Then
            Return False
        End If

        'データラベルの表示
        If Not IsSameDataLables(datalabelsW, datalabelsA) Then
            Return False
        End If

        '先頭のスライスの角度
        If IsExistEither(firstSliceAngleW, firstSliceAngleA) Then
            Return False
        End If
        ' The angle value is compared only when the answer defines one; if both are absent, the
        ' check passes.
        If firstSliceAngleA IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(firstSliceAngleW.Val, firstSliceAngleA.Val) Then
                Return False
            End If
        End If

        'データ系列に対するID
        Dim pieChartSeriesW = pieChartW.Elements(Of PieChartSeries)().FirstOrDefault()
        ' Only the first series of each chart is compared, so extra series in either document are
        ' not checked. The four helpers below all receive these same two series.
        Dim pieChartSeriesA = pieChartA.Elements(Of PieChartSeries)().FirstOrDefault()

        ''値の範囲
        If Not IsSameValues(pieChartSeriesW, pieChartSeriesA) Then
            Return False
        End If

        ''データポイントの設定
        If Not IsSameDataPoints(pieChartSeriesW, pieChartSeriesA) Then
            Return False
        End If

        ''系列名
        If Not IsSameSeriesText(pieChartSeriesW, pieChartSeriesA) Then
            Return False
        End If

        ''項目軸ラベルの範囲
        If Not IsSameCategoryAxisData(pieChartSeriesW, pieChartSeriesA) Then
            Return False
        End If

        ''データラベルに含める項目と表示方法
        If Not IsSameDataLables(pieChartSeriesW.Elements(Of DataLabels)().FirstOrDefault(), pieChartSeriesA.Elements(Of DataLabels)().FirstOrDefault()) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares the series' value ranges by their formula text only; the cached numbers are not
    ''' read.
    ''' </summary>
    Private Function IsSameValues(work As PieChartSeries, answer As PieChartSeries) As Boolean

        Dim valuesW = work.Elements(Of Values)().FirstOrDefault()
        Dim valuesA = answer.Elements(Of Values)().FirstOrDefault()

        Dim valW = valuesW.NumberReference.Formula.InnerText
        Dim valA = valuesA.NumberReference.Formula.InnerText

        ' String.Equals is ordinal, so the same range written as $C$2:$C$9 on one side and C2:C9
        ' on the other is a mismatch.
        If Not valW.Equals(valA) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Data points are paired by position, so their counts must match first. For each pair, only
    ''' the settings the answer defines are demanded of the work point.
    ''' </summary>
    Private Function IsSameDataPoints(work As PieChartSeries, answer As PieChartSeries) As Boolean

        Dim dataPointListW = work.Elements(Of DataPoint)()
        Dim dataPointListA = answer.Elements(Of DataPoint)()

        If dataPointListW.Count <> dataPointListA.Count Then
            Return False
        End If

        For i = 0 To dataPointListW.Count - 1
            Dim dataPointW = dataPointListW.ElementAt(i)
            Dim dataPointA = dataPointListA.ElementAt(i)

            If dataPointA.Bubble3D IsNot Nothing Then
                If dataPointW.Bubble3D Is Nothing Then
                    Return False
                Else
                    If Not IsSameVal_OpenXmlSimpleType(dataPointW.Bubble3D.Val, dataPointA.Bubble3D.Val) Then
                        Return False
                    End If
                End If
            End If

            ' Only the presence of the point's shape properties is required, not their content.
            ' For example, an answer point with a red fill accepts a work point with any fill.
            If dataPointA.ChartShapeProperties IsNot Nothing Then
                If dataPointW.ChartShapeProperties Is Nothing Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' The series name must come from the same cell reference and carry the same cached text in its
    ''' first string point.
    ''' </summary>
    Private Function IsSameSeriesText(work As PieChartSeries, answer As PieChartSeries) As Boolean

        Dim nameRefW = work.SeriesText.StringReference.Formula.InnerText
        Dim nameRefA = answer.SeriesText.StringReference.Formula.InnerText

        If Not nameRefW.Equals(nameRefA) Then
            Return False
        End If

        Dim nameValW = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint)().FirstOrDefault().NumericValue.InnerText
        Dim nameValA = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint)().FirstOrDefault().NumericValue.InnerText

        If Not nameValW.Equals(nameValA) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The category labels must use the same reference formula, declare the same cached point
    ''' count, and hold the same text at each position.
    ''' </summary>
    Private Function IsSameCategoryAxisData(work As PieChartSeries, answer As PieChartSeries) As Boolean


        Dim categoryAxisDataW = work.Elements(Of CategoryAxisData)().FirstOrDefault()
        Dim categoryAxisDataA = answer.Elements(Of CategoryAxisData)().FirstOrDefault()

        Dim sourceW = categoryAxisDataW.StringReference
        Dim sourceA = categoryAxisDataA.StringReference

        Dim formulaW = sourceW.Formula.InnerText
        Dim formulaA = sourceA.Formula.InnerText

        If Not formulaW.Equals(formulaA) Then
            Return False
        End If

        If sourceW.StringCache.PointCount.Val.Value <> sourceA.StringCache.PointCount.Val.Value Then
            Return False
        End If

        Dim pointsW = sourceW.StringCache.Elements(Of StringPoint)().ToList()
        Dim pointsA = sourceA.StringCache.Elements(Of StringPoint)().ToList()
        ' Points are matched by list index. With a point count of 5, the five cached labels must
        ' agree pairwise in order, so the third label of one side is compared against the third of
        ' the other.
        For i = 0 To pointsW.Count - 1
            Dim pointW = pointsW(i)
            Dim pointA = pointsA(i)

            If Not pointW.NumericValue.InnerText.Equals(pointA.NumericValue.InnerText) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
