' Passes when WorkOfficeManager's LastStatus reports HasRuler, without reading any document
' content.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier7_31_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 問題採点
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        Return WorkOfficeManager.LastStatus.HasRuler
    End Function
End Class
