' Passes when the work workbook has exactly two worksheets and its second sheet name, at index 1
' of GetSheetNames, equals the answer's.
Imports Zalrovan.Mos.Core


Public Class Verifier1_18_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If Not WorkOfficeDocument.Worksheets.Count = 2 Then
            Return False
        End If

        Dim workName = WorkDocument.GetSheetNames()(1)
        Dim answeName = AnswerDocument.GetSheetNames()(1)

        Return workName.Equals(answeName)

    End Function
End Class
