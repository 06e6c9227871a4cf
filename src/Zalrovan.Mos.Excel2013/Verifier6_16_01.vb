' Checks the sort applied to the table on the 優勝集計 sheet. The first table from each file's sheet
' is taken without using TableName, and the pair is passed to IsSameTableSortState, whose result
' decides the check.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Excel のテーブル 5
''' 「国別優勝回数」テーブルをB列の値について、五十音順の降順で並べ替えられていること。
''' </summary>
Public Class Verifier6_16_01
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

        ' 対象のテーブルの並べ替え内容を確認する
        Dim target As Table = Me.WorkDocument.GetTables(sheetIndex).FirstOrDefault
        Dim answer As Table = Me.AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault

        If Me.IsSameTableSortState(target, answer) = False Then
            Return False
        End If

        Return True
    End Function

End Class
