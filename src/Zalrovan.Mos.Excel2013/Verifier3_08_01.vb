' Compares table style on the 商品一覧 sheet. The answer table is taken by name, but the work table is
' simply the first table on the sheet.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq

Public Class Verifier3_08_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"
    Private Const TargetTableName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim ansTable As Table = Me.AnswerDocument.GetTable(ansSheetIndex, TargetTableName)
        ' FirstOrDefault yields Nothing when the sheet has no tables, and the work table's name is
        ' not checked, so a renamed table can still match.
        Dim workTable As Table = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        'テーブルのスタイル設定が適用されていること
        If Not Me.IsSameTableStyle(workTable, ansTable) Then Return False

        Return True
    End Function

End Class
