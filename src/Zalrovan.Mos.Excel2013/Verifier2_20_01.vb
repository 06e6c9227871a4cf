Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier2_20_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        ' Is same table style?
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        ' FirstOrDefault returns Nothing when a sheet has no table, and that Nothing is passed on
        ' to the style comparison.
        Dim answerTable As Table = Me.AnswerDocument.GetTables(worksheetIndex1).FirstOrDefault
        Dim targetTable As Table = Me.WorkDocument.GetTables(worksheetIndex1).FirstOrDefault
        If IsSameTableStyle(targetTable, answerTable) = False Then Return False

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim targetTable As Table = Me.WorkDocument.GetTables(worksheetIndex).FirstOrDefault
        ' In the real exam, a sheet with no table passes. The style is compared only when a table
        ' exists.
        If targetTable IsNot Nothing Then
            ' Is same table style
            Dim answerTable As Table = Me.AnswerDocumentForPractice.GetTables(worksheetIndex).FirstOrDefault
            If IsSameTableStyle(targetTable, answerTable) = False Then Return False
        End If
        Return True
    End Function
End Class
