' Checks only the workbook color theme, by passing True to the inherited IsSameWorkBookColorTheme
' and returning its result.
Option Explicit On
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

Public Class Verifier6_34_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean

        If Not IsSameWorkBookColorTheme(True) Then
            Return False
        End If

        Return True
    End Function

End Class
