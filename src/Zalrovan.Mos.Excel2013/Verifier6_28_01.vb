' Grades a pie chart on the graph sheet by comparing the work workbook with the answer workbook
' element by element. VerifyInner requires the sheet to exist in the work file and to hold exactly
' one plot area, then passes both sheet indexes to IsSameChart, which hands them to
' IsSamePlotArea. That method takes the first pie chart and its first series from each side and
' runs a fixed sequence of comparisons: vary-colors, chart-level data labels, first slice angle,
' series values, data points, series name, series data labels and category labels. The first
' mismatch returns False, and True means every check passed.
Option Explicit On
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Core

Public Class Verifier6_28_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Both workbooks are looked up by this one sheet name, so a work file whose graph sheet was
    ''' renamed fails at the first check.
    ''' </summary>
    Private Const GraphSheetName As String = "国別優勝回数グラフ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim graphSheetIndex As Integer = WorkDocument.GetSheetIndex(GraphSheetName)
        Dim answerGraphSheetIndex As Integer = AnswerDocument.GetSheetIndex(GraphSheetName)

        'グラフシートがなければ0点
        '(新しく作ったグラフシートか、新しく作ったグラフ要素なら
        '　最低１つのグラフ要素が作成されているはずである)
        If graphSheetIndex < 0 Then
            Return False
        End If

        'グラフの個数をチェック(１　でなければNG)
        If WorkDocument.GetPlotAreas(graphSheetIndex).Count <> 1 Then
            ' A count of 0 or of 2 or more plot areas ends grading here, so IsSamePlotArea can
            ' treat the first plot area as the only one in the work file.
            Return False
        End If

        '構成の総当たりチェック開始
        If Not IsSameChart(graphSheetIndex, answerGraphSheetIndex) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Only the plot area is compared, so True from here means the pie chart matched regardless of
    ''' the title.
    ''' </summary>
    Private Function IsSameChart(ByVal sheetIndex As Integer,
                                    ByVal answerSheetIndex As Integer) As Boolean
        'メインのエクセルグラフのレイアウト情報を取得
        If Not IsSamePlotArea(sheetIndex, answerSheetIndex) Then
            Return False
        End If

        'グラフのタイトルはチェックしない
        'チェックしたい場合は、AbstractSpreadsheetVerifierクラスに動的に
        'チェック処理を調整するための変数を追加した上で、子クラスでそのフラグを
        'セットするような実装にすべきである。理由は以下の通り。
        '・スーパークラスにおいてグラフのタイトルはオプション項目とすること
        '・グラフの中にグラフのタイトルがなくても正として認めるため

        Return True
    End Function

    ''' <summary>
    ''' Takes the first plot area and the first PieChart from each side, so a chart with several
    ''' chart groups is judged only by its first pie, and a missing plot area or pie chart on either
    ''' side fails. The checks run in a fixed order and return at the first mismatch, so each later
    ''' check only sees charts that already agree on the earlier ones.
    ''' </summary>
    Private Function IsSamePlotArea(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        Dim plotArea As PlotArea = WorkDocument.GetPlotAreas(sheetIndex).FirstOrDefault
        Dim answerPlotArea As PlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault

        If IsNothing(plotArea) OrElse IsNothing(answerPlotArea) Then
            Return False
        End If

        Dim pieChart As PieChart = plotArea.Elements(Of PieChart)().FirstOrDefault()
        Dim answerPieChart As PieChart = answerPlotArea.Elements(Of PieChart)().FirstOrDefault()

        If IsNothing(pieChart) OrElse IsNothing(answerPieChart) Then
            Return False
        End If


        'データラベル付与ON/OFFの取得
        Dim pieChartDatalabel As DataLabels = pieChart.Elements(Of DataLabels)().FirstOrDefault()
        Dim answerPieChartDatalabel As DataLabels = answerPieChart.Elements(Of DataLabels)().FirstOrDefault()

        '円グラフの開始角度を取得
        Dim firstSliceAngle As FirstSliceAngle = pieChart.Elements(Of FirstSliceAngle)().FirstOrDefault()
        ' Both angle lookups use FirstOrDefault, so either may be Nothing and presence is checked
        ' before any value is read.
        Dim answerFirstSliceAngle As FirstSliceAngle = answerPieChart.Elements(Of FirstSliceAngle)().FirstOrDefault()

        '全情報の比較チェック開始
        If Not IsSameVal_OpenXmlSimpleType(pieChart.VaryColors.Val, answerPieChart.VaryColors.Val) Then
            Return False
        End If

        ' Either DataLabels block may be Nothing here; IsSameDataLables counts both missing as a
        ' match and one missing as a mismatch.
        If Not IsSameDataLables(pieChartDatalabel, answerPieChartDatalabel) Then
            Return False
        End If

        If IsExistEither(firstSliceAngle, answerFirstSliceAngle) Then
            'どちらかが存在しない（円グラフの開始角度）
            Return False
        End If
        ' The presence check above returns False when only one angle exists, so a non-null answer
        ' angle means the work angle exists too, and its Val is compared, e.g. answer 90 against
        ' work 0 returns False. When both are absent the angle is skipped.
        If answerFirstSliceAngle IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(firstSliceAngle.Val, answerFirstSliceAngle.Val) Then
                Return False
            End If
        End If

        '簡易比較チェック開始
        'PieChart内に存在するシリーズの取得
        Dim pieChartSeries As PieChartSeries = pieChart.Elements(Of PieChartSeries)().FirstOrDefault
        ' Only the first series of each pie is compared; any further series are not inspected.
        Dim AnswerPieChartSeries As PieChartSeries = answerPieChart.Elements(Of PieChartSeries)().FirstOrDefault

        If Not IsSameValues(pieChartSeries, AnswerPieChartSeries) Then
            Return False
        End If

        If Not IsSameDataPoints(pieChartSeries, AnswerPieChartSeries) Then
            Return False
        End If

        If Not IsSameSeriesText(pieChartSeries, AnswerPieChartSeries) Then
            Return False
        End If

        'データラベルの比較チェックのための二階層子Element呼び出し
        Dim ssDatalabel As DataLabels = pieChartSeries.Elements(Of DataLabels)().FirstOrDefault
        ' These are the series-level labels, children of the series rather than of the pie chart,
        ' so they are checked apart from the chart-level labels compared earlier, under the same
        ' presence rules.
        Dim ansssDatalabel As DataLabels = AnswerPieChartSeries.Elements(Of DataLabels)().FirstOrDefault

        If Not IsSameDataLables(ssDatalabel, ansssDatalabel) Then
            Return False
        End If

        If Not IsSameCategoryAxisData(pieChartSeries, AnswerPieChartSeries) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Both blocks absent counts as equal and one absent as different. After that the seven show
    ''' flags are compared one by one through IsSameBooleanTypeVal, then the separator text, then
    ''' the font size of the first DefaultRunProperties under the text properties. No other
    ''' formatting inside the labels is compared.
    ''' </summary>
    Private Function IsSameDataLables(ByVal work As DataLabels, ByVal answer As DataLabels) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        ' With the both-absent case already returned, rejecting the one-sided case here leaves
        ' both blocks present for the GetFirstChild calls below.
        If IsExistEither(work, answer) Then
            Return False
        End If

        '凡例マークの表示 要素
        If Not IsSameBooleanTypeVal(Of ShowLegendKey)(work.GetFirstChild(Of ShowLegendKey)(),
                                                       answer.GetFirstChild(Of ShowLegendKey)()) Then
            Return False
        End If

        '値の表示 要素
        If Not IsSameBooleanTypeVal(Of ShowValue)(work.GetFirstChild(Of ShowValue)(),
                                                   answer.GetFirstChild(Of ShowValue)()) Then
            Return False
        End If

        '項目名の表示 要素
        If Not IsSameBooleanTypeVal(Of ShowCategoryName)(work.GetFirstChild(Of ShowCategoryName)(),
                                                          answer.GetFirstChild(Of ShowCategoryName)()) Then
            Return False
        End If

        '系列名の表示 要素
        If Not IsSameBooleanTypeVal(Of ShowSeriesName)(work.GetFirstChild(Of ShowSeriesName)(),
                                                        answer.GetFirstChild(Of ShowSeriesName)()) Then
            Return False
        End If

        'パーセンテージの表示 要素
        If Not IsSameBooleanTypeVal(Of ShowPercent)(work.GetFirstChild(Of ShowPercent)(),
                                                     answer.GetFirstChild(Of ShowPercent)()) Then
            Return False
        End If

        'Bubbleサイズを表示 要素
        If Not IsSameBooleanTypeVal(Of ShowBubbleSize)(work.GetFirstChild(Of ShowBubbleSize)(),
                                                        answer.GetFirstChild(Of ShowBubbleSize)()) Then
            Return False
        End If

         ' 引き出し線の表示 要素
        If Not IsSameBooleanTypeVal(Of ShowLeaderLines)(work.GetFirstChild(Of ShowLeaderLines)(),
                                                         answer.GetFirstChild(Of ShowLeaderLines)()) Then
            Return False
        End If

        '文字列の区切り文字 要素
        Dim workSeparator As Separator = work.GetFirstChild(Of Separator)()
        Dim answerSeparator As Separator = answer.GetFirstChild(Of Separator)()

        If IsExistEither(workSeparator, answerSeparator) Then
            Return False
        End If

        ' Separator text is compared exactly, so a comma and a comma followed by a space count as
        ' different separators.
        If workSeparator IsNot Nothing Then
            If Not workSeparator.InnerText.Equals(answerSeparator.InnerText) Then
                Return False
            End If
        End If

        '文字列のプロパティ 要素
        Dim workTextProperties As TextProperties = work.GetFirstChild(Of TextProperties)()
        Dim answerTextProperties As TextProperties = answer.GetFirstChild(Of TextProperties)()

        If IsExistEither(workTextProperties, answerTextProperties) Then
            Return False
        End If

        If workTextProperties IsNot Nothing Then
            ' Descendants searches the whole text-properties subtree, so the first
            ' DefaultRunProperties in document order is the one whose FontSize is compared.
            Dim workTextPropertiesDefaultRunProperties As DefaultRunProperties = workTextProperties.Descendants(Of DefaultRunProperties)().FirstOrDefault()
            Dim answerTextPropertiesDefaultRunProperties As DefaultRunProperties = answerTextProperties.Descendants(Of DefaultRunProperties)().FirstOrDefault()
            If IsExistEither(workTextPropertiesDefaultRunProperties, answerTextPropertiesDefaultRunProperties) Then
                Return False
            End If
            If workTextPropertiesDefaultRunProperties IsNot Nothing Then
                '文字サイズのフォントの比較
                If Not IsSameVal_OpenXmlSimpleType(workTextPropertiesDefaultRunProperties.FontSize, answerTextPropertiesDefaultRunProperties.FontSize) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' 円Chart値比較
    ''' </summary>
    ''' <returns>True値一致 False不一致</returns>
    ''' <remarks></remarks>
    Private Function IsSameValues(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean

        Dim workValues As Values = work.Elements(Of Values)().FirstOrDefault
        Dim answerValues As Values = answer.Elements(Of Values)().FirstOrDefault
        ' Values are compared by the text of their range formula, not by the cached numbers, and
        ' the comparison is exact: the same range written as $B$2:$B$5 and as B2:B5 does not
        ' match.
        Dim workValuesText As String = workValues.NumberReference.Formula.InnerText
        Dim answerValuesText As String = answerValues.NumberReference.Formula.InnerText

        If Not workValuesText.Equals(answerValuesText) Then
            'エクセルグラフの値(数値　又は　ポイント)
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Data points are paired by position, not by their index element, and the counts must match
    ''' first. The checks run one way: a property is required on the work point only when the answer
    ''' point has it, so extra formatting in the work file is accepted. If answer point 2 has
    ''' ChartShapeProperties and work point 2 has none, the result is False, but the reverse passes.
    ''' </summary>
    Private Function IsSameDataPoints(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean

        Dim workDataPoints As IEnumerable(Of DataPoint) = work.Elements(Of DataPoint)()
        Dim answerDataPoints As IEnumerable(Of DataPoint) = answer.Elements(Of DataPoint)()

        If workDataPoints.Count <> answerDataPoints.Count Then
            Return False
        End If

        ' The counts were found equal above, so ElementAt(i) is in range on both sides.
        For i As Integer = 0 To workDataPoints.Count - 1

            Dim workDataPoint As DataPoint = workDataPoints.ElementAt(i)
            Dim answerDataPoint As DataPoint = answerDataPoints.ElementAt(i)

            If answerDataPoint.Bubble3D IsNot Nothing Then
                If workDataPoint.Bubble3D Is Nothing Then
                    Return False
                Else
                    If Not IsSameVal_OpenXmlSimpleType(workDataPoint.Bubble3D.Val,
                                                       answerDataPoint.Bubble3D.Val) Then
                        Return False
                    End If
                End If
            End If

            ' Only the presence of shape properties is checked, not their fill or outline
            ' contents, so any custom formatting satisfies an answer that has some.
            If answerDataPoint.ChartShapeProperties IsNot Nothing Then
                If workDataPoint.ChartShapeProperties Is Nothing Then
                    Return False
                End If
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' 系列名が一致するかチェック
    ''' </summary>
    ''' <returns>True一致 False不一致</returns>
    ''' <remarks></remarks>
    Private Function IsSameSeriesText(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean

        '系列名 要素
        If work.SeriesText Is Nothing Then
            Return False
        End If

        '系列名の文字列データ範囲の参照 要素 (任意)
        If work.SeriesText.StringReference Is Nothing Then
            ' A series name typed in as literal text has no StringReference, so only a name linked
            ' to a cell can pass.
            Return False
        End If

        Dim workSeriesText As String = work.SeriesText.StringReference.Formula.InnerText
        Dim answerSeriesText As String = answer.SeriesText.StringReference.Formula.InnerText

        If Not workSeriesText.Equals(answerSeriesText) Then
            Return False
        End If

        ' The first cached string point holds the cached copy of the linked cell's text. This adds
        ' a check of the shown name on top of the matching cell reference.
        Dim workSeriesStringPointText As String = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText
        Dim answerSeriesStringPointText As String = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault.NumericValue.InnerText

        If Not workSeriesStringPointText.Equals(answerSeriesStringPointText) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' ラベル名称一致チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameCategoryAxisData(ByVal work As PieChartSeries, ByVal answer As PieChartSeries) As Boolean

        ' Category labels are read through a string reference. The range formula text, the cached
        ' point count and each cached point's text are compared in that order.
        Dim workCategoryAxisData As CategoryAxisData = work.Elements(Of CategoryAxisData)().FirstOrDefault
        Dim answerCategoryAxisData As CategoryAxisData = answer.Elements(Of CategoryAxisData)().FirstOrDefault

        Dim workStringReference As StringReference = workCategoryAxisData.StringReference
        Dim answerStringReference As StringReference = answerCategoryAxisData.StringReference

        'データ範囲(workが保持している値)
        Dim workText As String = workStringReference.Formula.InnerText
        'データ範囲(Answerが保持している値)
        Dim answerText As String = answerStringReference.Formula.InnerText

        If Not workText.Equals(answerText) Then
            Return False
        End If

        'ポイント数（例:系列が4つの場合 4 ）
        Dim workPointCount As UInt32Value = workStringReference.StringCache.PointCount.Val
        Dim answerPointCount As UInt32Value = answerStringReference.StringCache.PointCount.Val

        ' The counts come from the cache's PointCount element, e.g. 4 when four category labels
        ' are cached, so two caches with the same formula text but a different size fail here.
        If workPointCount.Value <> answerPointCount.Value Then
            Return False
        End If
        'ポイントのデータ(具体的な数値・文字列)
        Dim workStringPoint As List(Of StringPoint) = workStringReference.StringCache.Elements(Of StringPoint).ToList
        Dim answerStringPoint As List(Of StringPoint) = answerStringReference.StringCache.Elements(Of StringPoint).ToList

        ' Points are paired by their position in the cache and compared as exact text, so the
        ' label order matters.
        For i As Integer = 0 To workStringPoint.Count - 1

            Dim workSP As StringPoint = workStringPoint(i)
            Dim answerSP As StringPoint = answerStringPoint(i)

            Dim workSPText As String = workSP.NumericValue.InnerText
            Dim answerSPText As String = answerSP.NumericValue.InnerText

            If Not workSPText.Equals(answerSPText) Then
                Return False
            End If
        Next


        Return True
    End Function
End Class
