' Grades the chart title on the graph sheet. VerifyInner requires the sheet to exist in the work
' file with exactly one plot area. IsSameGraphTitle then takes the first chart from each workbook
' and compares the first Run of each title: its text, its run properties and the title's first
' default run properties. Both charts absent counts as a match, while any element present on only
' one side, or any difference, returns False.
Option Explicit On
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Core

Public Class Verifier6_29_01
    Inherits AbstractSpreadsheetVerifier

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
            Return False
        End If

        If Not IsSameGraphTitle(graphSheetIndex, answerGraphSheetIndex) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Only the first Run of each title is compared, so a title split across several runs is judged
    ''' by its first piece alone.
    ''' </summary>
    Private Function IsSameGraphTitle(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

        'メインのエクセルグラフのレイアウト情報を取得
        Dim workChart As DocumentFormat.OpenXml.Drawing.Charts.Chart = WorkDocument.GetCharts(sheetIndex).FirstOrDefault
        Dim answerChart As DocumentFormat.OpenXml.Drawing.Charts.Chart = AnswerDocument.GetCharts(answerSheetIndex).FirstOrDefault

        If IsExistEither(workChart, answerChart) Then
            'どちらかが存在しない
            Return False
        End If

        If workChart IsNot Nothing Then

            '文字列 要素
            Dim workChartText As Run = workChart.Title.ChartText.Descendants(Of Run)().FirstOrDefault()
            Dim ansChartText As Run = answerChart.Title.ChartText.Descendants(Of Run)().FirstOrDefault()
            If IsExistEither(workChartText, ansChartText) Then
                'どちらかが存在しない
                Return False
            End If

            '文字列 要素内のテキスト 要素
            If IsExistEither(workChartText.Text, ansChartText.Text) Then
                'どちらかが存在しない
                Return False
            End If
            ' The title text is compared exactly, so a change in case or spacing fails.
            If workChartText.Text IsNot Nothing Then
                If Not workChartText.Text.InnerText.Equals(ansChartText.Text.InnerText) Then
                    '文字列のテキストが異なる場合
                    Return False
                End If
            End If

            '文字列のプロパティ
            Dim workChartTextProperty As RunProperties = workChartText.RunProperties
            Dim ansChartTextProperty As RunProperties = ansChartText.RunProperties

            If IsExistEither(workChartTextProperty, ansChartTextProperty) Then
                'どちらかが存在しない
                Return False
            End If

            If workChartTextProperty IsNot Nothing Then
                '文字サイズのフォントのチェック
                If Not IsSameVal_OpenXmlSimpleType(workChartTextProperty.FontSize, ansChartTextProperty.FontSize) Then
                    Return False
                End If
                If Not workChartTextProperty.InnerXml.Equals(ansChartTextProperty.InnerXml) Then
                    Return False
                End If
            End If

            '文字列のデフォルトプロパティ内の文字サイズをチェックする準備
            Dim workTitleRunDefault As DefaultRunProperties = workChart.Title.ChartText.Descendants(Of DefaultRunProperties)().FirstOrDefault()
            Dim ansTitleRunDefault As DefaultRunProperties = answerChart.Title.ChartText.Descendants(Of DefaultRunProperties)().FirstOrDefault()

            If IsExistEither(workTitleRunDefault, ansTitleRunDefault) Then
                '比較をしたが存在しなかった場合（文字列のデフォルトプロパティ内の文字サイズ）
                Return False
            End If

            If workTitleRunDefault IsNot Nothing Then
                '文字サイズ
                If Not IsSameVal_OpenXmlSimpleType(workTitleRunDefault.FontSize, ansTitleRunDefault.FontSize) Then
                    Return False
                End If
                If Not workTitleRunDefault.InnerXml.Equals(ansTitleRunDefault.InnerXml) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function
End Class
