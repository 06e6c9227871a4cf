' Passes only when the Word autosave interval, read from the registry through WordRegistry, equals
' 20.
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_34_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		' The value comes from the machine's registry rather than the document.
		Dim val As Integer = WordRegistry(Of Integer).AutosaveInterval.GetValueByRegistry()
		Return val = 20

		' 自動回復 OFF にしていて(0)，上記にて 20 とされている可能性があります．

	End Function

End Class
