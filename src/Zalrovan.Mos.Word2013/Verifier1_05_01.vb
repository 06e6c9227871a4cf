' Passes when ComparePageMargin accepts the work document's page margins against the answer's.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>[ページの余白設定]マニュアルの検証用クラス</summary>
Public Class Verifier1_05_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>操作手順文であっているか検証</summary>
	''' <returns>操作手順文としてあっていると判断された場合「True」</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Dim wdPageMargin As PageMargin = WorkDocument.PageMargin
		Dim ansPageMargin As PageMargin = AnswerDocument.PageMargin

		' All four trailing arguments are passed as 0.
		Return Me.ComparePageMargin(wdPageMargin, ansPageMargin, 0, 0, 0, 0)
	End Function

End Class
