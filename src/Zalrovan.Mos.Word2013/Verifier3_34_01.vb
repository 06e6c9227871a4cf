'''<summary>
'''3-34_印刷画面で文書の最後を75%表示にする
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_34_01

    Inherits Core.AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' Only an exact zoom of 75 in the last recorded status passes.
        Return Me.WorkOfficeManager.LastStatus.ZoomPercentage = 75

    End Function
End Class
