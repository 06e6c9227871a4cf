' Passes when the work document's Keywords is present and exactly equals the answer's, compared
' ordinally and case-sensitively.
Imports Zalrovan.Mos.Core

Public Class Verifier7_32_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean


        Dim workKeywords As String = WorkDocument.Keywords
        Dim ansKeywords As String = AnswerDocument.Keywords

        If workKeywords Is Nothing Then Return False

        Return workKeywords.Equals(ansKeywords)

    End Function

End Class
