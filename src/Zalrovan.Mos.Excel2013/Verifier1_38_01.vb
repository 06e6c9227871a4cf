' Passes when worksheet 1 of the work file has the same page orientation value as worksheet 1 of
' the answer file.
Imports Zalrovan.Mos.Core

''' <summary>用紙の向きを設定するVerifier</summary>
Public Class Verifier1_38_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workWorksheet = WorkOfficeDocument.Worksheet(1)
        Dim answerWorksheet = AnswerOfficeDocument.Worksheet(1)

        Dim actual = workWorksheet.PageSetup.PageOrientation
        Dim expected = answerWorksheet.PageSetup.PageOrientation

        Return actual.Equals(expected)
    End Function
End Class
