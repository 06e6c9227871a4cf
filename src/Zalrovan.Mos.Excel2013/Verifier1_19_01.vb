' Checks that cells A1 through D3, twelve cells in all, hold the same strings in the work and
' answer documents. Sheet index 1 is passed for both documents, and the check fails on the first
' difference.
Imports Zalrovan.Mos.Core

Public Class Verifier1_19_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 1

    Protected Overrides Function VerifyInner() As Boolean
        For row As Integer = 1 To 3
            For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("D")
                If Not IsSameString(SheetIndex, SheetIndex, row, column, SheetIndexType.OfficeDocument) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function
End Class
