Imports Zalrovan.Mos.Core

Public Class Verifier7_32_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean


        Dim workTitleText As String = WorkDocument.Keywords
        Dim ansTitleText As String = AnswerDocument.Keywords

        ' Missing keywords fail; otherwise the match is exact and case-sensitive, so extra spaces
        ' or another separator fail.
        If workTitleText Is Nothing Then Return False

        Return workTitleText.Equals(ansTitleText)

    End Function

End Class
