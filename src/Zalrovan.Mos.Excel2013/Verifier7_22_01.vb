' Verifies the sort of the member table on 注文数分析 in two ways. VerifyInner compares the sort state
' stored on the first table of each workbook. VerifyRealInner compares the text left in column A,
' row by row, with the answer sheet. Each document looks up the sheet by name on its own, so the
' work and answer indexes can differ.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 会員別注文数分析__9～20行目が氏名の50音昇順にソートされていることを検証します
''' </summary>
''' <remarks></remarks>
Public Class Verifier7_22_01
    Inherits AbstractSpreadsheetVerifier

    Private Const WorkSheetName As String = "注文数分析"
    Private Const TableName As String = "会員別注文数分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)
        ' Both sides take the first table on the sheet by position, so neither lookup depends on
        ' the table's name.
        Dim workTable = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        Dim answerTable = Me.AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault

        If Not IsSameTableSortState(workTable, answerTable) Then Return False
        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        Const StartRow As Integer = 9
        Const EndRow As Integer = 20
        Const ColumnName As String = "A"

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        ' Only the work index is tested; a negative value fails the check before any cell is read.
        If workSheetIndex < 0 Then Return False

        ' Column A is compared cell by cell for row indexes 9 through 20 inclusive, twelve rows;
        ' the first mismatch fails.
        For rowIndex As Integer = StartRow To EndRow
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, rowIndex, ColumnName, AbstractSpreadsheetVerifier.SheetIndexType.Document) Then Return False
        Next

        Return True
    End Function

End Class
