' Passes only when the ShowComments flag in WorkOfficeManager's last status is false; no document
' part is inspected.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ③レビューのコメントを表示しない
''' </summary>
Public Class Verifier5_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If Me.WorkOfficeManager.LastStatus.ShowComments Then
            Return False
        End If

        Return True
    End Function
End Class
