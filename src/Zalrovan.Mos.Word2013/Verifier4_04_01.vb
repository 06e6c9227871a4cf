' Compares the work and answer documents' page margins through ComparePageMargin.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

'''<summary>
'''4-04_作業_余白を指定する
'''</summary>
'''<remarks></remarks>
Public Class Verifier4_04_01
    Inherits Core.AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim pm As PageMargin = Me.WorkDocument.PageMargin
        Dim pmAnswer As PageMargin = Me.AnswerDocument.PageMargin

        ' MyClass binds the call to the implementation as seen from this class, ignoring any
        ' override in a derived class.
        Return MyClass.ComparePageMargin(pm, pmAnswer, 0, 0, 0, 0)

    End Function
End Class
