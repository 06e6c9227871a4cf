' Passes when any worksheet in the work workbook has exactly the name of the answer workbook's
' sheet at index 1, compared ordinally and case-sensitively.
Imports Zalrovan.Mos.Core


Public Class Verifier1_01_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim answer = AnswerOfficeDocument.Worksheet(1).Name
        For Each worksheet In WorkOfficeDocument.Worksheets
            Dim name = worksheet.Name
            If name.Equals(answer) Then
                Return True
            End If
        Next
        Return False
    End Function

End Class
