Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType

Public Class Verifier2_11_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"
    Private Const TargetColumnLetter As String = "C"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' Is all remove in cell for TargetColumnLetter=C on row=61?
        Dim colNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(TargetColumnLetter)
        ' C61 must be empty. Any leftover value there fails.
        If String.IsNullOrEmpty(WorkDocument.GetCellValue(worksheetIndex, 61, colNo)) = False Then Return False

        ' Assume answer change same cell formula.
        ' Check for each row values.
        For rowNo As Integer = 4 To 60
            ' Rows 4 to 60 are graded. The real exam stops at row 57 and does not check row 61.
            If IsSameFormulaA1(worksheetIndex, rowNo, colNo, Nothing, SheetIndexType.Document) = False Then Return False
        Next

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' Assume answer change same cell formula.
        Dim colNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(TargetColumnLetter)
        ' Rows 4 to 57 only. Row 61 is not checked in the real exam.
        For rowNo As Integer = 4 To 57
            If IsSameFormulaA1(worksheetIndex, rowNo, colNo, Nothing, SheetIndexType.Document) = False Then Return False
        Next

        Return True
    End Function

End Class
