Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType

''' <summary>
''' Checks values in the header block around the merged cells, one cell at a time.
''' </summary>
Public Class Verifier2_10_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"

    Protected Overrides Function VerifyInner() As Boolean
        ' Is cell value change to merged cell.
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim fromColNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B")
        Dim toColNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("I")
        ' B2:I4 is 8 columns by 3 rows, 24 cells. The first mismatch fails.
        For colNo As Integer = fromColNo To toColNo
            For rowNo As Integer = 2 To 4
                If IsSameString(worksheetIndex1, worksheetIndex2, rowNo, colNo, SheetIndexType.Document) = False Then Return False
            Next
        Next

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        ' Is cell value change to merged cell.
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim fromColNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B")
        Dim toColNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("I")
        For colNo As Integer = fromColNo To toColNo
            ' The real exam covers rows 2 to 3 only, 16 cells.
            For rowNo As Integer = 2 To 3
                If IsSameString(worksheetIndex1, worksheetIndex2, rowNo, colNo, SheetIndexType.Document) = False Then Return False
            Next
        Next

        Return True
    End Function
End Class
