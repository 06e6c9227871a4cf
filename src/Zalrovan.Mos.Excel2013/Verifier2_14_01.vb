Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier2_14_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        ' The answer's first table supplies the name, so the answer sheet must hold at least one
        ' table. The trainee table is looked up by that name, so a renamed table is not found.
        Dim answerTable As Table = AnswerDocument.GetTables(worksheetIndex1)(0)
        Dim resultTable As Table = WorkDocument.GetTable(worksheetIndex1, answerTable.Name.Value)

        ' Is same table referense?
        If IsSameTableReference(resultTable, answerTable) = False Then Return False

        ' Is same table style?
        If IsSameTableStyle(resultTable, answerTable) = False Then Return False

        Return True
    End Function
End Class
