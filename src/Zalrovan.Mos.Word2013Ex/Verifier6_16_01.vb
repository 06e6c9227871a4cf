' Reads a pass flag from the Office manager's last status and inspects no document content.
Imports Zalrovan.Mos.Core

''' <summary>
''' 「総合演習２」の検証を行う WordprocessingDocumentVerifier をあらわします。
''' </summary>
Public Class Verifier6_16_01
  Inherits AbstractWordprocessingDocumentVerifier

  Protected Overrides Function VerifyInner() As Boolean
    Dim returnValue As Boolean = False
    If Me.WorkOfficeManager.LastStatus.WordEx6_16Result = True Then
        returnValue = True
    End If

    Return returnValue

  End Function
End Class
