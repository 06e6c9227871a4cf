' Compares the auto-filter of the first table on the 1万円以上の商品 sheet between the work and answer
' workbooks, with a column list holding only 価格.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq

Public Class Verifier3_14_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "1万円以上の商品"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Both sides take the first table on the sheet, so table names play no part in the
        ' comparison.
        Dim workTable As Table = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        Dim ansTable As Table = Me.AnswerDocument.GetTables(ansSheetIndex).FirstOrDefault

        ' The list passed to IsSameTableAutoFilter holds the single entry 価格.
        Dim filterColumns As New List(Of String)(New String() {"価格"})
        Dim sameTableAutoFilters As Boolean = Me.IsSameTableAutoFilter(workTable, ansTable, filterColumns)
        If Not sameTableAutoFilters Then Return False

        Return True
    End Function

End Class
