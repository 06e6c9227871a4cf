' Grades the category data reference of the chart. The work document passes when one of its bar
' charts on the matching sheet has a first series whose category formula and extension list both
' match the answer's first bar chart. VerifyInner checks sheet index 1 in both documents.
' VerifyRealInner tries the sheet named by WorkSheetName first, then pairs the work graph sheet
' with the answer graph sheet's position.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Sheet = DocumentFormat.OpenXml.Spreadsheet.Sheet
Imports Zalrovan.Mos.Core

''' <summary>
''' グラフタイトルを設定することを検証する。
''' </summary>
Public Class Verifier1_30_01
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
        ' AndAlso keeps HasMeanGraph from running with -1 when the named sheet is absent; a match
        ' there ends the check without using graph-sheet positions.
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

        ' Only the answer's first bar chart is used; its category formula and extension list are
        ' the values every work chart must reproduce.
        Dim answerBarChart As BarChart = AnswerDocument.GetBarCharts(answerSheetIndex).ElementAt(0)
        Dim answerStringReference As StringReference = GetStringReference(answerBarChart)
        Dim answerFormula As Formula = GetStringReferenceFormula(answerStringReference)

        ' Work charts are tried in order; a chart with missing pieces or a differing formula is
        ' skipped, and the first full match passes.
        For Each workBarChart In workBarCharts
            Dim workStringReference As StringReference = GetStringReference(workBarChart)
            If workStringReference Is Nothing Then
                Continue For
            End If

            Dim workFormula As Formula = GetStringReferenceFormula(workStringReference)
            If workFormula Is Nothing Then
                Continue For
            End If

            ' The formula text must match exactly and case-sensitively, so a range one row longer
            ' fails here before the extension list is looked at.
            If Not workFormula.InnerText.Equals(answerFormula.InnerText) Then
                Continue For
            End If

            ' A work reference with no extension list is skipped. Otherwise both lists must
            ' produce identical concatenated inner text, so a chart with a matching formula but
            ' different extension content is rejected.
            If workStringReference.StrRefExtensionList Is Nothing Then
                Continue For
            End If

            If Not workStringReference.StrRefExtensionList.InnerText.Equals(answerStringReference.StrRefExtensionList.InnerText) Then
                Continue For
            End If

            Return True
        Next

        Return False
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

    ''' <summary>
    ''' Returns the first formula child of the string reference, or Nothing when either is missing.
    ''' </summary>
    Private Function GetStringReferenceFormula(ByVal stringRefelence As StringReference) As Formula
        If stringRefelence Is Nothing Then
            Return Nothing
        End If

        Return stringRefelence.Elements(Of Formula)().FirstOrDefault()
    End Function
End Class
