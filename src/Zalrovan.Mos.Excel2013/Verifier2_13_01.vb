Imports Zalrovan.Mos.Core

''' <summary>
''' Checks that the number format was applied only to the data cells in column H.
''' </summary>
Public Class Verifier2_13_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"
    Private Const NumberFormatCode As String = "#,##0_ "

    Protected Overrides Function VerifyInner() As Boolean
        ' Is cell style apply?
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        ' The headers H3, G4 and I4 and the total H61 must keep the standard style. The real exam
        ' does not check H61.
        If WorkDocument.IsStandardCellStyle(worksheetIndex, 3, "H") = False Then Return False
        If WorkDocument.IsStandardCellStyle(worksheetIndex, 61, "H") = False Then Return False
        If WorkDocument.IsStandardCellStyle(worksheetIndex, 4, "G") = False Then Return False
        If WorkDocument.IsStandardCellStyle(worksheetIndex, 4, "I") = False Then Return False

        ' Is numberformat apply?
        Dim colNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("H")
        For rowNo As Integer = 4 To 60
            ' Each of H4:H60 must use "#,##0_ ". The trailing space is part of the format code.
            If IsSameCellStyle(worksheetIndex, rowNo, colNo, NumberFormatCode) = False Then Return False
        Next

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        ' Is cell style apply?
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        If WorkDocument.IsStandardCellStyle(worksheetIndex1, 3, "H") = False Then Return False
        If WorkDocument.IsStandardCellStyle(worksheetIndex1, 4, "G") = False Then Return False
        If WorkDocument.IsStandardCellStyle(worksheetIndex1, 4, "I") = False Then Return False

        ' Is numberformat apply?
        Dim colNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("H")
        For rowNo As Integer = 4 To 57
            If IsSameCellStyle(worksheetIndex1, rowNo, colNo, NumberFormatCode) = False Then Return False
        Next

        Return True
    End Function
End Class
