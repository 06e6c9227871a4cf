' Returns the result that the Word automation check stored for this task in the office manager's
' last status, without reading the document XML.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.VerifierHelper
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_13_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>検定処理</summary>
    Protected Overrides Function VerifyInner() As Boolean
        'COMによる検定チェックの結果を返します。
        Return Me.WorkOfficeManager.LastStatus.WordEx4_13Result
    End Function

End Class
