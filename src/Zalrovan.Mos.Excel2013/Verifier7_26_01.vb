' Checks a bar chart on the 注文数分析 sheet of the work file against the same sheet of the answer
' file, returning True only when every comparison matches. VerifyInner first requires exactly two
' two-cell anchors on the work sheet. It then hands both sheet indexes to IsSameBarChart, which
' takes the first plot area and first bar chart of each file. That method compares direction,
' grouping and vary-colors, then the chart-level data labels, then the first series of each chart:
' its value range, series name, category range, series data labels and shape formatting. Each
' check returns False at the first difference, so later checks run only when every earlier one has
' passed.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Public Class Verifier7_26_01
  Inherits AbstractSpreadsheetVerifier

  Private Const TargetSheetName As String = "注文数分析"

  Protected Overrides Function VerifyInner() As Boolean

    ' Both files are looked up by the same sheet name, and each index is computed separately, so
    ' the sheet may sit at a different position in each file as long as the name matches.
    Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
    Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

    Dim workTwoCellAncors = WorkDocument.GetTwoCellAncor(workSheetIndex, False)
    ' The work sheet must hold exactly two two-cell anchors. A missing list or any other count,
    ' such as one or three, fails before the chart is examined, and the answer sheet's anchor
    ' count is never checked.
    If workTwoCellAncors Is Nothing OrElse workTwoCellAncors.Count <> 2 Then
      Return False
    End If
    Dim workTwoCellAncor = workTwoCellAncors.LastOrDefault


    'ANSWER配置のチャートと同じ種類であること
    If Not IsSameBarChart(workSheetIndex, answerSheetIndex) Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' 同じ棒グラフ図か
  ''' </summary>
  ''' <param name="workSheetIndex"></param>
  ''' <param name="answerSheetIndex"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsSameBarChart(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

    ' Only the first plot area of each sheet and the first bar chart inside it take part; a sheet
    ' with no plot area, or a plot area without a bar chart, fails.
    Dim workPlotArea As PlotArea = WorkDocument.GetPlotAreas(workSheetIndex).FirstOrDefault
    Dim answerPlotArea As PlotArea = AnswerDocument.GetPlotAreas(answerSheetIndex).FirstOrDefault
    If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
      Return False
    End If
    Dim workBarChart = workPlotArea.Elements(Of BarChart).FirstOrDefault
    Dim answerBarChart = answerPlotArea.Elements(Of BarChart).FirstOrDefault

    If workBarChart Is Nothing OrElse answerBarChart Is Nothing Then
      Return False
    End If

    '【比較①】方向が同一であること
    If Not IsSameVal_OpenXmlSimpleType(workBarChart.BarDirection.Val, answerBarChart.BarDirection.Val) Then
      Return False
    End If
    '【比較②】積み上げ縦棒であること
    If Not IsSameVal_OpenXmlSimpleType(workBarChart.BarGrouping.Val, answerBarChart.BarGrouping.Val) Then
      Return False
    End If
    '【比較③】要素間に変化をつけることが無効であること
    If Not IsSameVal_OpenXmlSimpleType(workBarChart.VaryColors.Val, answerBarChart.VaryColors.Val) Then
      Return False
    End If
    'データラベル設定が同一であること
    If Not IsSameDataLables(workBarChart, answerBarChart) Then
      Return False
    End If
    '系列の設定が同一であること
    Dim workSeiries = workBarChart.Elements(Of BarChartSeries).FirstOrDefault
    Dim answerSeiries = answerBarChart.Elements(Of BarChartSeries).FirstOrDefault
    'データ範囲が同一であること
    If Not IsSameValues(workSeiries, answerSeiries) Then
      Return False
    End If
    '【比較】系列名が同一であること
    If Not IsSameSeriesText(workSeiries, answerSeiries) Then
      Return False
    End If
    '【比較】項目ラベル範囲が同一であること
    If Not IsSameCategoryAxisData(workSeiries, answerSeiries) Then
      Return False
    End If
    'データラベル設定が同じであること
    If Not IsSameDataLables(workSeiries.Elements(Of DataLabels).FirstOrDefault, answerSeiries.Elements(Of DataLabels).FirstOrDefault) Then
      Return False
    End If
    'グラフ要素の書式設定が同一であること
    If Not IsSameChartShapeProperties(workSeiries, answerSeiries) Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' データラベル設定が同一であること
  ''' </summary>
  ''' <param name="work"></param>
  ''' <param name="answer"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsSameDataLables(ByVal work As BarChart, ByVal answer As BarChart) As Boolean
    ' Unlike the DataLabels overload, this one reads the first data-label element of each chart
    ' directly and skips leader lines, separator and font size.
    Dim workDataLables = work.Elements(Of DataLabels).FirstOrDefault
    Dim answerDataLables = answer.Elements(Of DataLabels).FirstOrDefault
    '凡例マーカーを表示する が同一であること
    If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowLegendKey), answerDataLables.GetFirstChild(Of ShowLegendKey)) Then
      Return False
    End If
    '値 が同一であること
    If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowValue), answerDataLables.GetFirstChild(Of ShowValue)) Then
      Return False
    End If
    '項目 が同一であること
    If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowCategoryName), answerDataLables.GetFirstChild(Of ShowCategoryName)) Then
      Return False
    End If
    '分類名 が同一であること
    If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowSeriesName), answerDataLables.GetFirstChild(Of ShowSeriesName)) Then
      Return False
    End If
    '百分率 が同一であること
    If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowPercent), answerDataLables.GetFirstChild(Of ShowPercent)) Then
      Return False
    End If
    'バブルサイズ が同一であること
    If Not IsSameBooleanTypeVal(workDataLables.GetFirstChild(Of ShowBubbleSize), answerDataLables.GetFirstChild(Of ShowBubbleSize)) Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' 2つのグラフのデータラベル設定が等しいか
  ''' </summary>
  ''' <param name="work"></param>
  ''' <param name="answer"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsSameDataLables(ByVal work As DataLabels, ByVal answer As DataLabels) As Boolean
    ' Both sides lacking labels counts as a match; this must come before the presence check so
    ' that the no-labels case returns True.
    If work Is Nothing AndAlso answer Is Nothing Then
      Return True
    End If
    ' When IsExistEither reports True the labels differ in presence and the check fails; otherwise
    ' the flag reads below use both elements.
    If IsExistEither(work, answer) Then
      Return False
    End If

    '凡例マーカー　を表示する
    If Not IsSameBooleanTypeVal(work.GetFirstChild(Of ShowLegendKey), answer.GetFirstChild(Of ShowLegendKey)) Then
      Return False
    End If
    '値
    If Not IsSameBooleanTypeVal(work.GetFirstChild(Of ShowValue), answer.GetFirstChild(Of ShowValue)) Then
      Return False
    End If
    '項目
    If Not IsSameBooleanTypeVal(work.GetFirstChild(Of ShowCategoryName), answer.GetFirstChild(Of ShowCategoryName)) Then
      Return False
    End If
    '分類名
    If Not IsSameBooleanTypeVal(work.GetFirstChild(Of ShowSeriesName), answer.GetFirstChild(Of ShowSeriesName)) Then
      Return False
    End If
    '百分率
    If Not IsSameBooleanTypeVal(work.GetFirstChild(Of ShowPercent), answer.GetFirstChild(Of ShowPercent)) Then
      Return False
    End If
    'バブルサイズ
    If Not IsSameBooleanTypeVal(work.GetFirstChild(Of ShowBubbleSize), answer.GetFirstChild(Of ShowBubbleSize)) Then
      Return False
    End If
    '引き出し線
    If Not IsSameBooleanTypeVal(work.GetFirstChild(Of ShowLeaderLines), answer.GetFirstChild(Of ShowLeaderLines)) Then
      Return False
    End If
    '区切り文字
    Dim workSeparator = work.GetFirstChild(Of Separator)
    Dim answerSeparator = answer.GetFirstChild(Of Separator)
    ' A separator on one side only fails. When both exist, their inner text must be equal under
    ' String.Equals, which is ordinal, so case and whitespace count.
    If IsExistEither(workSeparator, answerSeparator) Then
      Return False
    End If
    If workSeparator IsNot Nothing Then
      If workSeparator.InnerText.Equals(answerSeparator.InnerText) = False Then
        Return False
      End If
    End If
    '文字列の書式設定
    Dim workTextProperties = work.GetFirstChild(Of TextProperties)
    Dim answerTextProperties = answer.GetFirstChild(Of TextProperties)
    If IsExistEither(workTextProperties, answerTextProperties) Then
      Return False
    End If
    If workTextProperties IsNot Nothing Then
      ' Only the first DefaultRunProperties found anywhere under the text properties is used, and
      ' only its FontSize is compared, so other font settings may differ freely.
      Dim workDefaultTextProperties = workTextProperties.Descendants(Of DocumentFormat.OpenXml.Drawing.DefaultRunProperties)().FirstOrDefault
      Dim answerDefaultTextProperties = answerTextProperties.Descendants(Of DocumentFormat.OpenXml.Drawing.DefaultRunProperties)().FirstOrDefault
      If IsExistEither(workDefaultTextProperties, answerDefaultTextProperties) Then
        Return False
      End If
      If workDefaultTextProperties IsNot Nothing Then
        If Not IsSameVal_OpenXmlSimpleType(workDefaultTextProperties.FontSize, answerDefaultTextProperties.FontSize) Then
          Return False
        End If
      End If
    End If
    Return True
  End Function
  ''' <summary>
  ''' 【比較】データ範囲が同一であること
  ''' </summary>
  ''' <param name="work"></param>
  ''' <param name="answer"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsSameValues(ByVal work As BarChartSeries, ByVal answer As BarChartSeries) As Boolean
    Dim workValues = work.Elements(Of Values).FirstOrDefault
    Dim answerValues = answer.Elements(Of Values).FirstOrDefault


    ' The values element is cast to its base type to reach the number reference formula, so the
    ' referenced range text is compared rather than cached numbers; for example, $B$2:$B$5 against
    ' $B$2:$B$6 fails even if the cached values agree.
    Dim workFormula = CType(workValues, NumberDataSourceType).NumberReference.Formula.InnerText
    Dim answerFormula = CType(answerValues, NumberDataSourceType).NumberReference.Formula.InnerText
    If Not workFormula.Equals(answerFormula) Then
      Return False
    End If
    Return True
  End Function
  ''' <summary>
  ''' 【比較】系列名が同一であること
  ''' </summary>
  ''' <param name="work"></param>
  ''' <param name="answer"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsSameSeriesText(ByVal work As BarChartSeries, ByVal answer As BarChartSeries) As Boolean
    ' The series name is compared twice: first the reference formula, then the cached text of the
    ' first string point. A matching reference with a different cached name still fails.
    Dim workFormula As String = work.SeriesText.StringReference.Formula.InnerText
    Dim answerFormula As String = answer.SeriesText.StringReference.Formula.InnerText
    If Not workFormula.Equals(answerFormula) Then
      Return False
    End If

    Dim workStringPoint = work.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault
    Dim answerStringPoint = answer.SeriesText.StringReference.StringCache.Elements(Of StringPoint).FirstOrDefault
    If Not workStringPoint.NumericValue.InnerText.Equals(answerStringPoint.NumericValue.InnerText) Then
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' 【比較】項目ラベル範囲が同一であること
  ''' </summary>
  ''' <param name="work"></param>
  ''' <param name="answer"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsSameCategoryAxisData(ByVal work As BarChartSeries, ByVal answer As BarChartSeries) As Boolean
    Dim workCategoryAxisData = work.Elements(Of CategoryAxisData).FirstOrDefault
    Dim answerCategoryAxisData = answer.Elements(Of CategoryAxisData).FirstOrDefault

    ' The category data is cast to its base type to read the string reference. When the work side
    ' has none and the presence check passes, the method returns True without comparing anything
    ' further.
    Dim workStringReference = CType(workCategoryAxisData, AxisDataSourceType).StringReference
    Dim answerStringReference = CType(answerCategoryAxisData, AxisDataSourceType).StringReference

    If IsExistEither(workStringReference, answerStringReference) Then
      Return False
    End If

    If workStringReference IsNot Nothing Then
      '参照範囲
      Dim workFormula = workStringReference.Formula.InnerText
      Dim answerFormula = answerStringReference.Formula.InnerText
      If Not workFormula.Equals(answerFormula) Then
        Return False
      End If
      '文字列データのポイント数
      If workStringReference.StringCache.PointCount.Val.Value <> answerStringReference.StringCache.PointCount.Val.Value Then
        Return False
      End If

      '文字列データ
      Dim workStringCache As List(Of StringPoint) = workStringReference.StringCache.Elements(Of StringPoint).ToList
      Dim answerStringCache As List(Of StringPoint) = answerStringReference.StringCache.Elements(Of StringPoint).ToList
      ' The loop walks the work cache by position and reads the answer point at the same index,
      ' comparing each cached category text as a plain ordinal string.
      For index As Integer = 0 To workStringCache.Count - 1
        Dim workStringPoint = workStringCache.Item(index)
        Dim answerStringPoint = answerStringCache.Item(index)
        If Not workStringPoint.NumericValue.InnerText.Equals(answerStringPoint.NumericValue.InnerText) Then
          Return False
        End If
      Next
    End If
    Return True
  End Function
  ''' <summary>
  ''' グラフ要素の書式設定が同一であること
  ''' </summary>
  ''' <param name="work"></param>
  ''' <param name="answer"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsSameChartShapeProperties(ByVal work As BarChartSeries, ByVal answer As BarChartSeries) As Boolean
    Dim workChartShapeProperties = work.ChartShapeProperties
    Dim answerChartShapeProperties = answer.ChartShapeProperties
    If IsExistEither(workChartShapeProperties, answerChartShapeProperties) Then
      Return False
    End If
    If workChartShapeProperties Is Nothing Then
      Return True
    End If
    ' Formatting is compared as serialized inner XML text, so any difference in fill, line or
    ' effect markup, including attribute order or an extra element, counts as a mismatch; both
    ' sides missing formatting passes at the earlier return.
    If workChartShapeProperties.InnerXml.Equals(answerChartShapeProperties.InnerXml) = False Then
      Return False
    End If
    Return True
  End Function
End Class
