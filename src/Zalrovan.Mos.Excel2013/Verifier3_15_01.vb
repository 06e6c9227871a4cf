Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq

''' <summary>
''' Passes only if the first table on the named sheet matches the answer workbook's table in
''' auto-filter and in table style.
''' </summary>
Public Class Verifier3_15_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' The same sheet name is looked up in both the work and answer workbooks.
    ''' </summary>
    Private Const TargetSheetName As String = "1万円以上の商品"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' FirstOrDefault gives Nothing when the sheet has no table, and any table after the first
        ' is ignored.
        Dim workTable As Table = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        Dim ansTable As Table = Me.AnswerDocument.GetTables(ansSheetIndex).FirstOrDefault

        ' The list names which table columns' filters are checked, here the single column 価格.
        Dim filterColumns As New List(Of String)(New String() {"価格"})
        ' The 価格 filter is compared first, then the table style; either mismatch fails.
        Dim sameTableAutoFilters As Boolean = Me.IsSameTableAutoFilter(workTable, ansTable, filterColumns)
        'テーブルの自動フィルター設定が適用されていること
        If Not sameTableAutoFilters Then Return False

        'テーブルのスタイル設定が適用されていること
        If Not Me.IsSameTableStyle(workTable, ansTable) Then Return False

        ' Reached only after both comparisons above have matched.
        Return True
    End Function

End Class
