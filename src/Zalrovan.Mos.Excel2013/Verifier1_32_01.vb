' Passes only when the work workbook's UnsupportedSheets collection holds at least one entry; an
' empty collection fails.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq
Imports Zalrovan.Mos.Core


Public Class Verifier1_32_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If WorkOfficeDocument.UnsupportedSheets.Count = 0 Then
            Return False
        End If

        Return True
    End Function


End Class
