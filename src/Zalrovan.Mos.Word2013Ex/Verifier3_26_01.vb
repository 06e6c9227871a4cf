' Passes only when the KeepUnsavedChanges registry value read through WordRegistry equals 1.
Imports Zalrovan.Mos.Core

Public Class Verifier3_26_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim saveprompt As Integer = WordRegistry(Of Integer).KeepUnsavedChanges.GetValueByRegistry
        If saveprompt <> 1 Then Return False
        Return True
    End Function

End Class
