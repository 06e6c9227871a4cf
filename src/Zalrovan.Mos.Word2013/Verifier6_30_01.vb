' Passes only when the work office manager's last recorded status reports a window zoom of exactly
' 88 percent.
Imports Zalrovan.Mos.Core

Public Class Verifier6_30_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' ウィンドウの表示倍率 88%
        If Me.WorkOfficeManager.LastStatus.ZoomPercentage <> 88 Then
            Return False
        End If

        Return True
    End Function
End Class
