' Passes when the named picture is the last run under its parent and the paragraph holding it has
' the same text as the answer's picture paragraph.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_23_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const FileName As String = "culture2_pic_bp.jpg"

	Protected Overrides Function VerifyInner() As Boolean
		'図が挿入されているか判定する
		Dim wDrawing As Drawing = WorkDocument.GetDrawing(FileName)
		If wDrawing Is Nothing Then
			Return False
		End If

		'段落を取得する
		Dim wParagraph As Paragraph = wDrawing.Ancestors(Of Paragraph)().First()
		' The picture's run must be the last run among its siblings, so any run placed after the
		' picture fails the check.
		Dim wRun As Run = wDrawing.Ancestors(Of Run)().First()
		Dim wRunList As IEnumerable(Of Run) = wRun.Parent.Elements(Of Run)()

		If Not wRunList.Last().Equals(wRun) Then
			Return False
		End If
		Dim aDrawing As Drawing = AnswerDocument.GetDrawing(FileName)
		Dim aParagraph As Paragraph = aDrawing.Ancestors(Of Paragraph)().First()

		Dim wText As String = GetText(WorkDocument, wParagraph)
		Dim aText As String = GetText(AnswerDocument, aParagraph)

		'段落のテキストが模範解答と異なっていたら、誤っていると判断する
		If Not aText.Equals(wText) Then
			Return False
		End If

		Return True
	End Function

End Class
