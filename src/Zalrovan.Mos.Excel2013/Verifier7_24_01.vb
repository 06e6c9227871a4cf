' Verifies the clustered column chart on 注文数分析. VerifyInner requires exactly two drawing anchors
' on the work sheet, checks the cell position of the last one, then hands off to IsSameBarChart.
' That method takes the first plot area and bar chart from each workbook. It compares direction,
' grouping, colour variation and chart-level data labels, then the first series' value formula,
' series name and category data through three helpers. Every step returns False at the first
' difference.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports ST = DocumentFormat.OpenXml.Drawing.Spreadsheet

''' <summary>
''' 会員別注文数分析__データ範囲を使用して売上金額上位５件のデータから2D棒グラフ（クラスター縦棒）が作成されているか検証します
''' </summary>
''' <remarks></remarks>
Public Class Verifier7_24_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "注文数分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim workAnchors = Me.WorkDocument.GetTwoCellAncor(workSheetIndex, False)

        '期待値のオブジェクト位置は２つのオブジェクトしか置いてないため、
        If workAnchors Is Nothing OrElse Not workAnchors.Count = 2 Then Return False

        ' The later of the two anchors in document order is taken as the chart; its cell address
        ' is compared with 34/A and 50/F.
        Dim anchor = workAnchors.LastOrDefault
        '位置検証
        If Not Me.IsSameCellAddress(anchor, 34, "A", 50, "F") Then Return False

        '2D集合縦棒グラフの2D設定とデータ設定を検証します
        If Not IsSameBarChart(workSheetIndex, answerSheetIndex) Then Return False

        Return True
    End Function

    Private Function IsSameBarChart(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

        ' Only the first plot area on each sheet is used, and each document gets its own sheet
        ' index.
        Dim workPlotArea = Me.WorkDocument.GetPlotAreas(workSheetIndex).FirstOrDefault
        Dim answerPlotArea = Me.AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then Return False
        Dim workBarchart = workPlotArea.Elements(Of BarChart).FirstOrDefault
        Dim answerBarchart = answerPlotArea.Elements(Of BarChart).FirstOrDefault

        If workBarchart Is Nothing OrElse answerBarchart Is Nothing Then Return False
        '縦棒グラフ設定の検証
        If Not Me.IsSameVal_OpenXmlSimpleType(workBarchart.BarDirection.Val, answerBarchart.BarDirection.Val) Then Return False
        ' BarDirection separates column from bar and BarGrouping separates clustered from stacked
        ' layouts; together with VaryColors, these fix the chart type.
        If Not Me.IsSameVal_OpenXmlSimpleType(workBarchart.BarGrouping.Val, answerBarchart.BarGrouping.Val) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workBarchart.VaryColors.Val, answerBarchart.VaryColors.Val) Then Return False
        'データラベルのチェック
        If Not Me.IsSameDataLables(workBarchart, answerBarchart) Then Return False

        'データセットの検証
        Dim workSeries = workBarchart.Elements(Of BarChartSeries).FirstOrDefault
        ' Only the first series of each chart is compared; any further series are not examined.
        Dim answerSeries = answerBarchart.Elements(Of BarChartSeries).FirstOrDefault

        'データ範囲の検証
        If Not IsSameValues(workSeries, answerSeries) Then Return False
        'データ系列名の検証
        If Not IsSameSeriesText(workSeries, answerSeries) Then Return False
        'カテゴリの検証
        If Not IsSameCategoryAxisData(workSeries, answerSeries) Then Return False

        Return True
    End Function


    Private Function IsSameDataLables(ByVal work As BarChart, ByVal answer As BarChart) As Boolean

        ' These are the chart-level labels directly under the bar chart, not per-series labels.
        ' Each of the six Show flags below is compared pairwise through IsSameBooleanTypeVal.
        Dim workDL = work.Elements(Of DataLabels).FirstOrDefault
        Dim answerDL = answer.Elements(Of DataLabels).FirstOrDefault

        If Not Me.IsSameBooleanTypeVal(workDL.GetFirstChild(Of ShowLegendKey), answerDL.GetFirstChild(Of ShowLegendKey)) Then Return False
        If Not Me.IsSameBooleanTypeVal(workDL.GetFirstChild(Of ShowValue), answerDL.GetFirstChild(Of ShowValue)) Then Return False
        If Not Me.IsSameBooleanTypeVal(workDL.GetFirstChild(Of ShowCategoryName), answerDL.GetFirstChild(Of ShowCategoryName)) Then Return False
        If Not Me.IsSameBooleanTypeVal(workDL.GetFirstChild(Of ShowSeriesName), answerDL.GetFirstChild(Of ShowSeriesName)) Then Return False
        If Not Me.IsSameBooleanTypeVal(workDL.GetFirstChild(Of ShowPercent), answerDL.GetFirstChild(Of ShowPercent)) Then Return False
        If Not Me.IsSameBooleanTypeVal(workDL.GetFirstChild(Of ShowBubbleSize), answerDL.GetFirstChild(Of ShowBubbleSize)) Then Return False
        Return True

    End Function

    Private Function IsSameValues(ByVal work As BarChartSeries, ByVal answer As BarChartSeries) As Boolean

        Dim workValue = work.Elements(Of Values).FirstOrDefault
        Dim answerValue = answer.Elements(Of Values).FirstOrDefault
        ' The comparison is on the reference formula text, not on cached numbers, using
        ' case-sensitive String.Equals. A range written differently, such as with lowercase column
        ' letters, counts as different even if it points at the same cells.
        Dim workNumberFormula = workValue.NumberReference.Formula.InnerText
        Dim answerNumberFormula = answerValue.NumberReference.Formula.InnerText
        If Not workNumberFormula.Equals(answerNumberFormula) Then Return False
        Return True
    End Function

    Private Function IsSameSeriesText(ByVal work As BarChartSeries, ByVal answer As BarChartSeries) As Boolean
        ' The series name is checked twice: first the formula it is read from, then the first
        ' cached string point, which holds the name text stored with the chart.
        Dim workStringFormula = work.SeriesText.StringReference.Formula.InnerText
        Dim answerStringFormula = answer.SeriesText.StringReference.Formula.InnerText
        If Not workStringFormula.Equals(answerStringFormula) Then Return False

        ' In the SDK, StringPoint's NumericValue is the class for the c:v child, so InnerText here
        ' is the cached text, not a number.
        Dim workvalue = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint)().FirstOrDefault.NumericValue.InnerText
        Dim answervalue = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint)().FirstOrDefault.NumericValue.InnerText
        If Not workvalue.Equals(answervalue) Then Return False

        Return True
    End Function

    Private Function IsSameCategoryAxisData(ByVal work As BarChartSeries, ByVal answer As BarChartSeries) As Boolean

        Dim workCAD = work.Elements(Of CategoryAxisData).FirstOrDefault
        Dim answerCAD = answer.Elements(Of CategoryAxisData).FirstOrDefault
        ' Categories can be held as a number reference or a literal rather than a string
        ' reference. When neither side has a string reference, the categories count as equal
        ' without further checks.
        Dim workStrRef = workCAD.StringReference
        Dim answerStrRef = answerCAD.StringReference

        If workStrRef Is Nothing AndAlso answerStrRef Is Nothing Then
            Return True
        End If

        '文字列参照の場合
        Dim workFormula = workStrRef.Formula.InnerText
        Dim answerFormula = answerStrRef.Formula.InnerText

        If Not workFormula.Equals(answerFormula) Then Return False
        ' The declared point counts must agree before points are paired by position. With 5
        ' categories on each side, indexes 0 to 4 of both cache lists are compared in order.
        If Not workStrRef.StringCache.PointCount.Val.Value = answerStrRef.StringCache.PointCount.Val.Value Then Return False

        Dim workStrPoint = workStrRef.StringCache.Elements(Of StringPoint)().ToList
        Dim answerStrPoint = answerStrRef.StringCache.Elements(Of StringPoint)().ToList
        For i As Integer = 0 To workStrPoint.Count - 1
            Dim wPoint = workStrPoint(i)
            Dim aPoint = answerStrPoint(i)
            If Not wPoint.NumericValue.InnerText.Equals(aPoint.NumericValue.InnerText) Then Return False
        Next

        Return True
    End Function

End Class
