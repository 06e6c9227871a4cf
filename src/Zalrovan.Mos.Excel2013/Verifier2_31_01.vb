' Checks a workbook against a stored answer: the sheet 売上集計 must hold exactly one drawing anchor,
' placed from A69 to H82 and named 分類別売上集計グラフ, and its chart must match the answer's 3-D bar
' chart. VerifyInner runs the checks in order and stops at the first failure. IsSameBar3DChart
' compares the two charts' bar settings, then calls IsSameDataLables, IsSameValues,
' IsSameSeriesText and IsSameCategoryAxisData. Each of those compares the work file's element with
' the answer file's element of the same kind, and only the first chart, plot area, bar chart and
' series of each file are examined.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports Zalrovan.Mos.Core
Imports OpenXmlLibrary

Public Class Verifier2_31_01

    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"
    Private Const TargetGraphName As String = "分類別売上集計グラフ"

    Protected Overrides Function VerifyInner() As Boolean
        '指定されたシートIndexを取得
        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        'シート上の図を取得
        Dim twoCellAnchors = WorkDocument.GetTwoCellAncor(sheetIndex, False)
        ' A missing list, an empty one or two or more anchors all fail, so the sheet must hold
        ' exactly one drawing object.
        If twoCellAnchors Is Nothing OrElse Not twoCellAnchors.Count = 1 Then Return False

        'TwoCellAnchor=図として１つのみ貼付けられていることを検証
        Dim target As TwoCellAnchor = twoCellAnchors.FirstOrDefault
        'グラフの貼り付け位置が同一シートのA69:H82であることを検証
        If Not IsSameCellAddress(target, 69, "A", 82, "H") Then Return False
        'グラフ名称を検証
        If Not IsSameGraphName(target, TargetGraphName) Then Return False
        '３Ｄ縦棒グラフに変換されていることを検証
        If Not IsSameBar3DChart(sheetIndex) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' グラフの名称を検証する
    ''' </summary>
    Private Function IsSameGraphName(target As TwoCellAnchor, name As String) As Boolean
        ' Only the first graphic frame in the anchor is read, and an anchor that has none fails.
        Dim graphicFrame As GraphicFrame = target.Elements(Of GraphicFrame)().FirstOrDefault
        If graphicFrame Is Nothing Then Return False

        Dim nvgFrameProp As NonVisualGraphicFrameProperties = graphicFrame.NonVisualGraphicFrameProperties
        If nvgFrameProp Is Nothing Then Return False

        ' String.Equals without options is an ordinal, case-sensitive comparison, so the name must
        ' match character for character.
        Return nvgFrameProp.NonVisualDrawingProperties.Name.Value.Equals(name)
    End Function

    ''' <summary>
    ''' 解答と作業ファイルのBar3DChartが同一かを検証する
    ''' </summary>
    Private Function IsSameBar3DChart(sheetIndex As Integer) As Boolean

        ' The index was found by sheet name in the work document and is reused for the answer
        ' document, so both workbooks are read at the same sheet position.
        Dim workPlotArea As PlotArea = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault
        Dim answerPlotArea As PlotArea = AnswerDocument.GetPlotAreas(sheetIndex).FirstOrDefault
        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then Return False

        ' Only the first Bar3DChart in each plot area is compared, and a plot area that holds any
        ' other chart type fails here.
        Dim workBar3DChart = workPlotArea.Elements(Of Bar3DChart).FirstOrDefault
        Dim answerBar3DChart = answerPlotArea.Elements(Of Bar3DChart).FirstOrDefault
        If workBar3DChart Is Nothing OrElse answerBar3DChart Is Nothing Then Return False

        'Barの方向を検証
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of BarDirectionValues))(workBar3DChart.BarDirection.Val, answerBar3DChart.BarDirection.Val) Then Return False
        'Barのグループ化を検証
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of BarGroupingValues))(workBar3DChart.BarGrouping.Val, answerBar3DChart.BarGrouping.Val) Then Return False
        '系列毎の色の変化を検証
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workBar3DChart.VaryColors.Val, answerBar3DChart.VaryColors.Val) Then Return False
        'グラフのデータラベル設定を検証
        If Not IsSameDataLables(workBar3DChart, answerBar3DChart) Then Return False

        'グラフに表示されるデータ値を検証
        Dim workBarChartSeries As BarChartSeries = workBar3DChart.Elements(Of BarChartSeries).FirstOrDefault
        ' Only the first series of each chart is compared, so further series are not checked.
        Dim answerBarChartSeries As BarChartSeries = answerBar3DChart.Elements(Of BarChartSeries).FirstOrDefault
        If Not IsSameValues(workBarChartSeries, answerBarChartSeries) Then Return False
        'データ系列の名前を検証
        If Not IsSameSeriesText(workBarChartSeries, answerBarChartSeries) Then Return False
        '分類（項目）軸ラベルを検証
        If Not IsSameCategoryAxisData(workBarChartSeries, answerBarChartSeries) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' 解答と作業ファイルのグラフの「データラベル」が同一かを検証する。
    ''' </summary>
    Private Function IsSameDataLables(work As Bar3DChart, answer As Bar3DChart) As Boolean

        ' Only the first DataLabels element under each chart is used, and the six flags below are
        ' compared in turn.
        Dim workDataLabels As DataLabels = work.Elements(Of DataLabels).FirstOrDefault
        Dim answerDataLabels = answer.Elements(Of DataLabels).FirstOrDefault

        '凡例マーカー
        Dim workShowLegendKey As ShowLegendKey = workDataLabels.GetFirstChild(Of ShowLegendKey)()
        Dim answerShowLegendKey As ShowLegendKey = answerDataLabels.GetFirstChild(Of ShowLegendKey)()
        ' IsSameBooleanTypeVal receives the child elements themselves, so a flag that is present
        ' in one file and absent in the other reaches that helper as Nothing.
        If Not IsSameBooleanTypeVal(workShowLegendKey, answerShowLegendKey) Then Return False
        '値
        Dim workShowValue As ShowValue = workDataLabels.GetFirstChild(Of ShowValue)()
        Dim answerShowValue = answerDataLabels.GetFirstChild(Of ShowValue)()
        If Not IsSameBooleanTypeVal(workShowValue, answerShowValue) Then Return False
        '項目名
        Dim workShowCategoryName As ShowCategoryName = workDataLabels.GetFirstChild(Of ShowCategoryName)()
        Dim answerShowCategoryName = answerDataLabels.GetFirstChild(Of ShowCategoryName)()
        If Not IsSameBooleanTypeVal(workShowCategoryName, answerShowCategoryName) Then Return False
        'データ系列名
        Dim workShowSeriesName As ShowSeriesName = workDataLabels.GetFirstChild(Of ShowSeriesName)()
        Dim answerShowSeriesName As ShowSeriesName = answerDataLabels.GetFirstChild(Of ShowSeriesName)()
        If Not IsSameBooleanTypeVal(workShowSeriesName, answerShowSeriesName) Then Return False
        '割合（%）
        Dim workShowPercent As ShowPercent = workDataLabels.GetFirstChild(Of ShowPercent)
        Dim answerShowPercent As ShowPercent = answerDataLabels.GetFirstChild(Of ShowPercent)
        If Not IsSameBooleanTypeVal(workShowPercent, answerShowPercent) Then Return False
        'バブルサイズ
        Dim workShowBubbleSize As ShowBubbleSize = workDataLabels.GetFirstChild(Of ShowBubbleSize)
        Dim answerShowBubbleSize As ShowBubbleSize = answerDataLabels.GetFirstChild(Of ShowBubbleSize)
        If Not IsSameBooleanTypeVal(workShowBubbleSize, answerShowBubbleSize) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' 解答と作業ファイルのValuesが同一かを検証する。
    ''' </summary>
    Private Function IsSameValues(work As BarChartSeries, answer As BarChartSeries) As Boolean
        Dim workValues As Values = work.Elements(Of Values).FirstOrDefault
        Dim answerValues As Values = answer.Elements(Of Values).FirstOrDefault
        ' The range formula is compared as exact text, so a range written with absolute references
        ' in one file and relative references in the other does not match.
        Dim workInnerText = CType(workValues.NumberReference.Formula, OpenXmlLeafTextElement).InnerText
        Dim answerInnerText = CType(answerValues.NumberReference.Formula, OpenXmlLeafTextElement).InnerText

        'NumberReferenceの"Formula"値の検証
        If Not workInnerText.Equals(answerInnerText) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' 解答と作業ファイルのデータ系列の名前が同一かを検証する。
    ''' </summary>
    Private Function IsSameSeriesText(work As BarChartSeries, answer As BarChartSeries) As Boolean

        ' The series name is matched first by the formula that refers to its cell.
        Dim workInnerText = CType(work.SeriesText.StringReference.Formula, OpenXmlLeafTextElement).InnerText
        Dim answerInnerText = CType(answer.SeriesText.StringReference.Formula, OpenXmlLeafTextElement).InnerText
        If Not workInnerText.Equals(answerInnerText) Then Return False

        ' The name is then matched by the first cached StringPoint text. The element is named
        ' NumericValue, but here it holds the cached display text.
        Dim workNumericValue = CType(work.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue, OpenXmlLeafTextElement).InnerText
        Dim answerNumericValue = CType(answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue, OpenXmlLeafTextElement).InnerText
        'テキストの検証
        If Not workNumericValue.Equals(answerNumericValue) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' 解答と作業ファイルの分類（項目）軸ラベルが同一かを検証
    ''' </summary>
    Private Function IsSameCategoryAxisData(work As BarChartSeries, answer As BarChartSeries) As Boolean

        Dim workCategoryAxisData As CategoryAxisData = work.Elements(Of CategoryAxisData).FirstOrDefault
        Dim answerCategoryAxisData As CategoryAxisData = answer.Elements(Of CategoryAxisData).FirstOrDefault
        ' Category labels are compared only when they come from a string reference. Both the
        ' formula and the cached points are checked.
        Dim workStringReference As StringReference = workCategoryAxisData.StringReference
        Dim answerStringReference As StringReference = answerCategoryAxisData.StringReference

        'Formula の値を比較
        Dim workInnerText = CType(workStringReference.Formula, OpenXmlLeafTextElement).InnerText
        Dim answerInnerText = CType(answerStringReference.Formula, OpenXmlLeafTextElement).InnerText
        If Not workInnerText.Equals(answerInnerText) Then Return False

        'PointCountの値を検証
        Dim workPointCount As UInteger = workStringReference.StringCache.PointCount.Val.Value
        Dim answerPointCount As UInteger = answerStringReference.StringCache.PointCount.Val.Value
        If Not workPointCount = answerPointCount Then Return False

        Dim workStringPoints As List(Of StringPoint) = workStringReference.StringCache.Elements(Of StringPoint).ToList
        Dim answerStringPoints As List(Of StringPoint) = answerStringReference.StringCache.Elements(Of StringPoint).ToList
        '各項目名の検証
        For i As Integer = 0 To workStringPoints.Count - 1
            Dim workStringPoint As StringPoint = workStringPoints(i)
            Dim answerStringPoint As StringPoint = answerStringPoints(i)

            Dim workNumericValue = CType(workStringPoint.NumericValue, OpenXmlLeafTextElement).InnerText
            Dim answerNumericValue = CType(answerStringPoint.NumericValue, OpenXmlLeafTextElement).InnerText

            '各セルの値を検証
            If Not workNumericValue.Equals(answerNumericValue) Then Return False
        Next
        Return True
    End Function

End Class
