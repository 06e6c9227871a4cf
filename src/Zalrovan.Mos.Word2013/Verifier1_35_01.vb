' Passes only when the Word spelling options value, read from the registry through WordRegistry,
' is exactly 1.
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_35_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		' The result depends on the machine running the check, not on the document files.
		Dim val As Integer = WordRegistry(Of Integer).WordSpellingOptions.GetValueByRegistry()
		Return val = 1

	End Function

End Class
