' Passes when ComparePageMargin reports a match between the work and answer PageMargin properties,
' with all four trailing arguments set to 0.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_03_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		Dim work As PageMargin = Me.WorkDocument.PageMargin
		Dim answer As PageMargin = Me.AnswerDocument.PageMargin

		Return ComparePageMargin(work, answer, 0, 0, 0, 0)

	End Function

End Class
