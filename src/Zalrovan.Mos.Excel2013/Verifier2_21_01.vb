Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier2_21_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim targetTable As Table = Me.WorkDocument.GetTables(worksheetIndex).FirstOrDefault

        ' Passes only when the sheet has no table at all, for example after the table was
        ' converted back to a range.
        If targetTable IsNot Nothing Then Return False    ' Actual=No table, Answer=table.

        Return True
    End Function
End Class
