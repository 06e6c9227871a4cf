' Compares the sort state of the table on the 商品一覧 sheet between the work and answer workbooks
' through IsSameTableSortState.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq

Public Class Verifier3_10_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"
    Private Const TargetTableName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim ansTables As List(Of Table) = Me.AnswerDocument.GetTables(ansSheetIndex)
        ' The answer table is matched by its Name value, while the work table on the next line is
        ' simply the first table on the sheet, so renaming it in the work file does not affect
        ' which table is used.
        Dim ansTable As Table = ansTables.FirstOrDefault(Function(t) TargetTableName.Equals(t.Name.Value))
        Dim workTable As Table = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        'テーブルの並べ替えによるユーザー設定ソート番号が設定されていること
        If Not Me.IsSameTableSortState(workTable, ansTable) Then Return False

        Return True
    End Function

End Class
