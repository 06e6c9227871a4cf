' VerifyInner requires the work document's Title and Keywords properties to match the answer's.
' VerifyInnerMistake requires the Comment and SubTitle properties to be empty or whitespace.
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_32_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		Dim valWork As String = Me.WorkDocument.Title
		Dim valAnswer As String = Me.AnswerDocument.Title
		If valWork Is Nothing Then
			Return False
		End If
		' Both sides replace the wave dash 〜 with the fullwidth tilde ～, so a title typed with
		' either character matches.
		If Not valWork.Replace("〜", "～").Equals(valAnswer.Replace("〜", "～")) Then
			Return False
		End If

		valWork = Me.WorkDocument.Keywords
		valAnswer = Me.AnswerDocument.Keywords
		If valWork Is Nothing Then
			Return False
		End If
		' Keywords are compared exactly, with no character normalization.
		If Not valWork.Equals(valAnswer) Then
			Return False
		End If

		Return True

	End Function

	Protected Overrides Function VerifyInnerMistake() As Boolean

		' コメント
		Dim oVal As String = Me.WorkDocument.Comment
		If Not String.IsNullOrWhiteSpace(oVal) Then
			Return False
		End If

		' 見出し
		oVal = Me.WorkDocument.SubTitle
		If Not String.IsNullOrWhiteSpace(oVal) Then
			Return False
		End If

		Return True

	End Function

End Class
