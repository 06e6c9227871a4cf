' Grades the axis settings of a chart against the answer's first category axis on the matching
' sheet. A work category axis passes when its chart's first plot-area formula matches and the
' orientation, auto-label, label-alignment and multi-level-label settings all agree. Its chart's
' first value axis must also agree on crosses, cross-between and crosses-at. VerifyInner checks
' sheet index 1 in both documents. VerifyRealInner tries the sheet named by WorkSheetName first,
' then pairs the work graph sheet with the answer graph sheet's position.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Sheet = DocumentFormat.OpenXml.Spreadsheet.Sheet
Imports Zalrovan.Mos.Core

''' <summary>
''' 表示形式が指定した形式に修正されていることを検証する。
''' </summary>
Public Class Verifier1_29_01
    Inherits AbstractSpreadsheetVerifier

    Private Const WorkSheetName As String = "最高売上分析"

    Protected Overrides Function VerifyInner() As Boolean
        'グラフの種類を検証する
        Return HasMeanGraph(1, 1)
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        'グラフが格納されているシートのインデックスを取得する。
        Dim answerGraphSheet As Sheet = AnswerDocument.GetGraphSheet()
        Dim answerSheetList As IEnumerable(Of Sheet) = AnswerDocument.GetSheets()

        '同名のシートがあれば、まず、そこにグラフがあるか確認する。
        Dim targetWorkSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)
        ' AndAlso keeps HasMeanGraph from running with -1 when no sheet has this name; a match on
        ' the named sheet ends the check at once.
        If targetWorkSheetIndex <> -1 AndAlso HasMeanGraph(targetWorkSheetIndex, answerSheetList.IndexOf(answerGraphSheet)) Then
            Return True
        End If

        'グラフが格納されているシートを取得する
        Dim workGraphSheet As Sheet = WorkDocument.GetGraphSheet()
        If workGraphSheet Is Nothing Then
            Return False
        End If

        ' The fallback compares the work graph sheet, wherever it sits in the work sheet list,
        ' with the answer graph sheet at its own position.
        Dim workSheetList As IEnumerable(Of Sheet) = WorkDocument.GetSheets()
        '解答シートの同序列のシートにグラフがあることを検証する
        Return HasMeanGraph(workSheetList.IndexOf(workGraphSheet), answerSheetList.IndexOf(answerGraphSheet))
    End Function

    ''' <summary>
    ''' 該当するシートのグラフが集合縦棒グラフかどうか検証する
    ''' </summary>
    Private Function HasMeanGraph(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        'シートのグラフをすべあて取得する。
        Dim workCategoryAxises As IEnumerable(Of CategoryAxis) = WorkDocument.GetCategoryAxises(workSheetIndex)

        If workCategoryAxises Is Nothing OrElse workCategoryAxises.Count = 0 Then
            Return False
        End If

        ' Every reference value comes from the answer's first category axis, its enclosing chart,
        ' and that chart's first value axis. Elements the answer omits stay Nothing and are passed
        ' to the comparisons as Nothing.
        Dim answerCategoryAxis As CategoryAxis = AnswerDocument.GetCategoryAxises(answerSheetIndex).ElementAt(0)
        Dim answerChart As Chart = answerCategoryAxis.Ancestors(Of Chart).FirstOrDefault()
        ' Takes the first formula in document order anywhere in the plot area. Matching it ties a
        ' work axis to a chart built over the same leading data reference.
        Dim answerFormula As Formula = answerChart.PlotArea.Descendants(Of Formula).FirstOrDefault()
        Dim answerAutoLabel As AutoLabeled = answerCategoryAxis.Descendants(Of AutoLabeled)().FirstOrDefault()

        Dim answerValueAxis As ValueAxis = answerChart.PlotArea.Elements(Of ValueAxis)().FirstOrDefault()
        Dim answerCrossingAxis As CrossingAxis = answerValueAxis.CrossingAxis
        Dim answerCrosses As Crosses = answerValueAxis.Descendants(Of Crosses)().FirstOrDefault()
        Dim answerCrossBetween As CrossBetween = answerValueAxis.Descendants(Of CrossBetween).FirstOrDefault()
        Dim answerCrossesAt As CrossesAt = answerValueAxis.Descendants(Of CrossesAt).FirstOrDefault()
        Dim answerLabelAlignment As LabelAlignment = answerCategoryAxis.Descendants(Of LabelAlignment).FirstOrDefault()
        Dim answerNoMultiLevelLabel As NoMultiLevelLabels = answerCategoryAxis.Descendants(Of NoMultiLevelLabels).FirstOrDefault()


        ' Work axes are tried in order; each failed check moves on to the next axis, and the first
        ' axis passing every check passes.
        For Each workCategoryAxis In workCategoryAxises
            Dim workGraphTitleChart As Chart = workCategoryAxis.Ancestors(Of Chart).FirstOrDefault()
            Dim workFormula As Formula = workGraphTitleChart.PlotArea.Descendants(Of Formula).FirstOrDefault()
            If Not workFormula.InnerText = answerFormula.InnerText Then
                Continue For
            End If

            ' Uses the chart's first value axis, the same way the answer's was chosen; the
            ' crossing settings below are read from it, not from the category axis.
            Dim workValueAxis As ValueAxis = workGraphTitleChart.PlotArea.Elements(Of ValueAxis)().FirstOrDefault()

            ' A missing scaling or orientation skips this axis rather than stopping the whole
            ' search.
            If workCategoryAxis.Scaling Is Nothing Then
                Continue For
            End If
            If workCategoryAxis.Scaling.Orientation Is Nothing Then
                Continue For
            End If

            ' Orientation is compared as text, so "maxMin" (reversed category order) does not
            ' match "minMax".
            If Not workCategoryAxis.Scaling.Orientation.Val.InnerText = answerCategoryAxis.Scaling.Orientation.Val.InnerText Then
                Continue For
            End If

            Dim workCrossingAxis As CrossingAxis = workValueAxis.CrossingAxis

            ' Each setting is compared with the answer's through IsSameVal_OpenXmlLeafElement, and
            ' all six must agree. An axis that matches everything except, say, label alignment is
            ' still rejected.
            Dim workAutoLabel As AutoLabeled = workCategoryAxis.Descendants(Of AutoLabeled).FirstOrDefault()
            If Not IsSameVal_OpenXmlLeafElement(workAutoLabel, answerAutoLabel) Then
                Continue For
            End If

            Dim workCrosses As Crosses = workValueAxis.Descendants(Of Crosses).FirstOrDefault()
            If Not IsSameVal_OpenXmlLeafElement(workCrosses, answerCrosses) Then
                Continue For
            End If

            Dim workCrossBetween As CrossBetween = workValueAxis.Descendants(Of CrossBetween).FirstOrDefault()
            If Not IsSameVal_OpenXmlLeafElement(workCrossBetween, answerCrossBetween) Then
                Continue For
            End If

            Dim workCrossesAt As CrossesAt = workValueAxis.Descendants(Of CrossesAt).FirstOrDefault()
            If Not IsSameVal_OpenXmlLeafElement(workCrossesAt, answerCrossesAt) Then
                Continue For
            End If

            Dim workLabelAlignment As LabelAlignment = workCategoryAxis.Descendants(Of LabelAlignment).FirstOrDefault()
            If Not IsSameVal_OpenXmlLeafElement(workLabelAlignment, answerLabelAlignment) Then
                Continue For
            End If

            Dim workNoMultiLevelLabel As NoMultiLevelLabels = workCategoryAxis.Descendants(Of NoMultiLevelLabels).FirstOrDefault()
            If Not IsSameVal_OpenXmlLeafElement(workNoMultiLevelLabel, answerNoMultiLevelLabel) Then
                Continue For
            End If

            Return True
        Next

        ' No category axis on the sheet matched the formula, orientation and all six settings.
        Return False
    End Function
End Class
