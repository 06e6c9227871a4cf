'''<summary>
'''3-31_オプション_PowerPointが起動したときにWordを起動しないように設定する
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_31_01

    Inherits Core.AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' Passes only when the DisableBootToOfficeStart value read through WordRegistry equals 1;
        ' any other value fails.
        Dim val As Integer = WordRegistry(Of Integer).DisableBootToOfficeStart.GetValueByRegistry

        If val <> 1 Then
            Return False
        End If

        Return True

    End Function
End Class
