Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier4_02_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const InvalidAuthodName = "所長"

	Protected Overrides Function VerifyInner() As Boolean

		' No insertion or deletion by InvalidAuthodName may remain in the body.
		Dim deletedRunsWithInvalidAuthor As IEnumerable(Of DeletedRun) = _
			WorkDocument.Body.Descendants(Of DeletedRun)().Where(Function(d) InvalidAuthodName.Equals(d.Author.Value))
		If deletedRunsWithInvalidAuthor.Count <> 0 Then Return False

		Dim insertedRunsWithInvalidAuthor As IEnumerable(Of InsertedRun) = _
			WorkDocument.Body.Descendants(Of InsertedRun)().Where(Function(i) InvalidAuthodName.Equals(i.Author.Value))
		If insertedRunsWithInvalidAuthor.Count <> 0 Then Return False

		' Only in real mode: tracking must still be on, so a TrackRevisions element must
		' exist. This is the reverse of the settings check for 3_25.
		If Me.Mode = TestMode.Real Then
			Dim setting As Settings = WorkDocument.Document.MainDocumentPart.DocumentSettingsPart.Settings
			If setting Is Nothing Then Return False
			Dim trackingchanges = setting.GetFirstChild(Of TrackRevisions)
			If trackingchanges Is Nothing Then Return False
		End If

		Return True
	End Function

End Class
