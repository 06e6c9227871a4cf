Imports Zalrovan.Mos.Core

Public Class Verifier2_16_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"

    ''' <summary>
    ''' Passes only when IsSameHeaderFooter returns True for the sheet named by TargetSheetName; any
    ''' False fails the check.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' Is same values?
        If IsSameHeaderFooter(TargetSheetName) = False Then Return False

        Return True
    End Function

End Class
