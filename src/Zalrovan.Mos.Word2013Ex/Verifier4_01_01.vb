' Checks that every tracked change by the author in InvalidAuthodName was accepted or rejected,
' leaving no inserted or deleted run with that author. It also checks that the body no longer
' contains the tested word. In real mode, the other reviewer's revisions must remain at fixed
' counts.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier4_01_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const InvalidAuthodName = "乃木坂"

	Protected Overrides Function VerifyInner() As Boolean

		Dim deletedRunsWithInvalidAuthor As IEnumerable(Of DeletedRun) = _
			WorkDocument.Body.Descendants(Of DeletedRun)().Where(Function(d) InvalidAuthodName.Equals(d.Author.Value))
		If deletedRunsWithInvalidAuthor.Count <> 0 Then Return False

		Dim insertedRunsWithInvalidAuthor As IEnumerable(Of InsertedRun) = _
			WorkDocument.Body.Descendants(Of InsertedRun)().Where(Function(i) InvalidAuthodName.Equals(i.Author.Value))
		If insertedRunsWithInvalidAuthor.Count <> 0 Then Return False

		' InnerText includes the text of tracked deletions, so the word must be gone outright, not
		' merely marked as deleted.
		If WorkDocument.Body.InnerText.Contains("葡萄") Then Return False

		' Only in real mode: the other reviewer's revisions must remain, counted as
		' ins/del elements, so one edit split across elements counts more than once.
		If Me.Mode = TestMode.Real Then
			Dim deletedRunsAuthoredByShocho As IEnumerable(Of DeletedRun) = WorkDocument.Body.Descendants(Of DeletedRun)().Where(Function(d) "所長".Equals(d.Author.Value))
			If deletedRunsAuthoredByShocho.Count <> 3 Then Return False

			Dim insertedRunsAuthoredByShocho As IEnumerable(Of InsertedRun) = WorkDocument.Body.Descendants(Of InsertedRun)().Where(Function(i) "所長".Equals(i.Author.Value))
			If insertedRunsAuthoredByShocho.Count <> 4 Then Return False
		End If

		Return True
	End Function

End Class
