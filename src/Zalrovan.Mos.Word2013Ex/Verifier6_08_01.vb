' Passes only when the work document has no style named "タイトル"; no other style setting is
' examined.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing


Public Class Verifier6_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' タイトルスタイルが存在する場合は不適切
        If WorkDocument.GetStyleByName("タイトル") IsNot Nothing Then
            Return False
        End If

        Return True
    End Function
End Class
