' Grades whether the work workbook holds a bar chart that matches the answer workbook's chart.
' Each check uses the answer's first bar chart on a sheet as the reference. The work document
' passes when any of its bar charts on the matching sheet has the same bar direction, grouping and
' cached series name (HasMeanGraph). VerifyInner also requires the first series' category formula
' to match. VerifyRealInner finds the sheet itself: it tries the sheet named by WorkSheetName
' first, then the work graph sheet paired with the answer graph sheet's position.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Sheet = DocumentFormat.OpenXml.Spreadsheet.Sheet
Imports Zalrovan.Mos.Core

''' <summary>
''' データ（データ範囲)のグラフが集合縦棒グラフになっていることを検証する。
''' </summary>
Public Class Verifier1_28_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Sheet name that VerifyRealInner tries first; a result of -1 from GetSheetIndex skips
    ''' straight to the graph-sheet fallback.
    ''' </summary>
    Private Const WorkSheetName As String = "最高売上分析"

    ''' <summary>
    ''' Checks the sheet at index 1 in both documents in two stages: chart type and series name,
    ''' then the category range formula. Both stages must pass, but the chart that passes the first
    ''' stage need not be the one that passes the second.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        'グラフの種類を検証する
        If HasMeanGraph(1, 1) = False Then
            Return False
        End If

        '値（値領域)を取得する
        Dim workBarCharts As IEnumerable(Of BarChart) = WorkDocument.GetBarCharts(1)
        If workBarCharts Is Nothing OrElse workBarCharts.Count = 0 Then
            Return False
        End If

        ' Only the answer's first bar chart is used as the reference; its category formula is the
        ' text every work chart must reproduce.
        Dim answerBarChart As BarChart = AnswerDocument.GetBarCharts(1).ElementAt(0)
        Dim answerStringReference As StringReference = GetStringReference(answerBarChart)
        Dim answerFormula As Formula = GetStringReferenceFormula(answerStringReference)

        '採点者PCに値（値領域)があることを検証する
        For Each workBarChart As BarChart In workBarCharts
            Dim workStringReference As StringReference = GetStringReference(workBarChart)
            If workStringReference Is Nothing Then
                Continue For
            End If

            Dim workFormula As Formula = GetStringReferenceFormula(workStringReference)
            If workFormula Is Nothing Then
                Continue For
            End If

            ' The comparison is exact and case-sensitive, so "Sheet1!$A$2:$A$6" does not match
            ' "Sheet1!$A$2:$A$7" or any other spelling of an equivalent range.
            If Not workFormula.InnerText.Equals(answerFormula.InnerText) Then
                Continue For
            End If

            Return True
        Next

        ' Reached when no work chart has a readable category formula equal to the answer's, which
        ' includes every chart using number-based categories.
        Return False
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        'グラフが格納されているシートのインデックスを取得する。
        Dim answerGraphSheet As Sheet = AnswerDocument.GetGraphSheet()
        Dim answerSheetList As IEnumerable(Of Sheet) = AnswerDocument.GetSheets()

        '同名のシートがあれば、まず、そこにグラフがあるか確認する。
        Dim targetWorkSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)
        ' AndAlso keeps HasMeanGraph from running with -1 when the named sheet is absent; a match
        ' on the named sheet passes without looking at graph-sheet positions.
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
        Dim workBarCharts As IEnumerable(Of BarChart) = WorkDocument.GetBarCharts(workSheetIndex)

        'グラフが１つもない場合は検証失敗
        If workBarCharts Is Nothing OrElse workBarCharts.Count = 0 Then
            Return False
        End If

        ' Direction, grouping and series name are all read from the answer's first bar chart on
        ' the given sheet.
        Dim answerBarChart As BarChart = AnswerDocument.GetBarCharts(answerSheetIndex).ElementAt(0)
        Dim answerGraphTitle As String = GetGraphTitle(answerBarChart)

        ' Work charts are tried in order, and the first one passing all three checks passes. For
        ' example, with an answer of direction "col" and grouping "clustered", a work chart with
        ' direction "bar" is skipped even if its series name matches.
        For Each workBarChart In workBarCharts
            If Not workBarChart.BarDirection.Val.InnerText = answerBarChart.BarDirection.Val.InnerText Then
                Continue For
            End If

            If Not workBarChart.BarGrouping.Val.InnerText = answerBarChart.BarGrouping.Val.InnerText Then
                Continue For
            End If

            ' A work chart with no cached series name gives Nothing, which never equals an answer
            ' title that has a value.
            Dim workGraphTitle As String = GetGraphTitle(workBarChart)
            If Not answerGraphTitle.Equals(workGraphTitle) Then
                Continue For
            End If

            Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the cached text of the first series whose name comes from a string reference with a
    ''' cache. Series whose name is missing, typed as a literal, or uncached are passed over, and
    ''' Nothing is returned when no series qualifies.
    ''' </summary>
    Private Function GetGraphTitle(ByVal barChart As BarChart) As String
        Dim barSeriesList As IEnumerable(Of BarChartSeries) = barChart.Elements(Of BarChartSeries)()
        If barSeriesList Is Nothing OrElse barSeriesList.Count = 0 Then
            Return Nothing
        End If

        For Each series In barSeriesList
            If series.SeriesText Is Nothing Then
                Continue For
            End If
            If series.SeriesText.StringReference Is Nothing Then
                Continue For
            End If
            If series.SeriesText.StringReference.StringCache Is Nothing Then
                Continue For
            End If

            Return series.SeriesText.StringReference.StringCache.InnerText
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Follows the first series, then its category data, then the string reference, and returns
    ''' Nothing at the first missing level. Categories stored as a number reference also give
    ''' Nothing.
    ''' </summary>
    Private Function GetStringReference(ByVal target As BarChart) As StringReference
        If target Is Nothing Then
            Return Nothing
        End If
        '系列を取得する。
        Dim series As BarChartSeries = target.Elements(Of BarChartSeries)().FirstOrDefault()
        If series Is Nothing Then
            Return Nothing
        End If

        Dim categoryAxisData As CategoryAxisData = series.Elements(Of CategoryAxisData)().FirstOrDefault()
        If categoryAxisData Is Nothing Then
            Return Nothing
        End If

        Return categoryAxisData.StringReference
    End Function

    Private Function GetStringReferenceFormula(ByVal stringRefelence As StringReference) As Formula
        If stringRefelence Is Nothing Then
            Return Nothing
        End If

        Return stringRefelence.Elements(Of Formula)().FirstOrDefault()
    End Function
End Class
