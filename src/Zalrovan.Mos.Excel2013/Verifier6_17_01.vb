' Checks the table filter on the 優勝集計 sheet. The first table from each file's sheet is taken
' without using TableName, and both are passed to IsSameTableAutoFilter with Nothing as the third
' argument. That call's result decides the check.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Excel のテーブル 6
''' 「国別優勝回数」テーブルがA列の選手名の値について文字列フィルター「次の値で始まらない:ハ」でフィルターされていること。
''' </summary>
Public Class Verifier6_17_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝集計"

    ''' <summary>
    ''' 対象のテーブル名
    ''' </summary>
    Private Const TableName As String = "国別優勝回数"

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        ' 対象のテーブルのフィルタ内容を確認する
        Dim target As Table = Me.WorkDocument.GetTables(sheetIndex).FirstOrDefault()
        Dim answer As Table = Me.AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault()

        If Me.IsSameTableAutoFilter(target, answer, Nothing) = False Then
            Return False
        End If

        Return True
    End Function

End Class
