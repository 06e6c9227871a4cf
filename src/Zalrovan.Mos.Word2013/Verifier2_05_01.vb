' VerifyInner requires the style names that GetStyleName returns for two fixed paragraph texts to
' match between work and answer. VerifyInnerMistake takes the paragraph at index 2 of each
' document's Paragraphs and compares the style names looked up from that paragraph's text.
' TargetTexts builds its list on first access.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_05_01
	Inherits AbstractWordprocessingDocumentVerifier

	Const TargetText = "中央町カルチャー教室"
	Private ReadOnly Property TargetTexts As List(Of String)
		Get
			If _tgtStrs Is Nothing Then

				_tgtStrs = New List(Of String)
				_tgtStrs.Add(TargetText)
				_tgtStrs.Add("『渓谷散歩』参加者募集")
			End If
			Return _tgtStrs
		End Get
	End Property
	Private _tgtStrs As List(Of String)

	Protected Overrides Function VerifyInner() As Boolean

		For Each targetStr As String In Me.TargetTexts
			Dim work As String = Me.WorkDocument.GetStyleName(targetStr, False)
			Dim answer As String = Me.AnswerDocument.GetStyleName(targetStr, False)
			' Equals is called on the answer's name and receives the work's name as its argument.
			If Not answer.Equals(work) Then
				Return False
			End If
		Next

		Return True

	End Function


	Protected Overrides Function VerifyInnerMistake() As Boolean

		' The paragraph's InnerText is passed back to GetStyleName, so the lookup goes through its
		' text rather than through the element itself.
		Dim work As Paragraph = Me.WorkDocument.Paragraphs.Item(2).Source
		Dim workStr As String = Me.WorkDocument.GetStyleName(work.InnerText, False)
		Dim answer As Paragraph = Me.AnswerDocument.Paragraphs.Item(2).Source
		Dim answerStr As String = Me.AnswerDocument.GetStyleName(answer.InnerText, False)
		If Not answerStr.Equals(workStr) Then
			Return False
		End If

		Return True

	End Function

End Class
