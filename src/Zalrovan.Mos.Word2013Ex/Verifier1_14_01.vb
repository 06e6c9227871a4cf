' Checks that the paragraph after the landmark paragraph in the work document uses the answer
' document's character style. The answer style is resolved from the first RunStyle in the answer's
' following paragraph. Every run in the work paragraph must then carry run styles whose resolved
' style names match it. Finally, the first run's style id must not appear in the paragraph before
' or the paragraph after.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Word2013Ex.Verifier1_14_01

Public Class Verifier1_14_01
	Inherits AbstractWordprocessingDocumentVerifier

	Friend Const BeforeParagraphText As String = "今月のワンポイントアドバイス"

	Protected Overrides Function VerifyInner() As Boolean
		Dim bfParagragh As Paragraph = Me.WorkDocument.GetParagraph(BeforeParagraphText, False, True, True)
		Dim ajParagraph As Paragraph = Me.AnswerDocument.GetParagraph(BeforeParagraphText, False, True, True)
		' NextSibling(Of Paragraph) skips sibling elements of other types, such as tables, so this
		' is the next paragraph at the same level.
		Dim workParagraph As Paragraph = bfParagragh.NextSibling(Of Paragraph)()
		Dim aj As Paragraph = ajParagraph.NextSibling(Of Paragraph)()

		Dim ajRunStyle As RunStyle = aj.Descendants(Of RunStyle)().FirstOrDefault()
		Dim rsStyleIdAnswer As Style = Me.AnswerDocument.GetStyle(ajRunStyle, Nothing)

		Dim rsStyleIdActual As Style = Nothing
		' Run ごとに一貫してチェック
		Dim isChecked As Boolean = False
		Dim index As Integer = 0
		' Only direct child runs are checked; runs nested inside hyperlinks or other containers
		' are not. A run with no RunStyle fails at once.
		For Each runItem As Run In workParagraph.Elements(Of Run)()

			If runItem.Descendants(Of RunStyle).Count() = 0 Then
				Return False
			End If

			Dim rsStyleIdDrt As RunStyle
			For Each rsStyleIdDrt In runItem.Descendants(Of RunStyle)()

				If rsStyleIdDrt Is Nothing Then
					Return False
				End If
				rsStyleIdActual = Me.WorkDocument.GetStyle(rsStyleIdDrt, Nothing)

				If rsStyleIdActual Is Nothing Then
					Return False
				End If

				' Style names are compared rather than ids, so the two documents can use different
				' ids for the same style.
				If IsSameVal_OpenXmlLeafElement(Of StyleName)(rsStyleIdActual.StyleName, rsStyleIdAnswer.StyleName) = False Then
					Return False
				End If
				isChecked = True
			Next
		Next

		' A paragraph with no runs never sets isChecked and so fails here.
		If isChecked = False Then
			Return False
		End If


		' 要素の位置(前の段落)
		Dim rsStyleId As RunStyle = workParagraph.Elements(Of Run).FirstOrDefault().Descendants(Of RunStyle)().FirstOrDefault()
		If bfParagragh.Descendants(Of RunStyle).Where(Function(rs) rs.Val.Value = rsStyleId.Val.Value).Count() <> 0 Then
			Return False
		End If

		' 要素の位置(次の段落)

		If workParagraph.NextSibling(Of Paragraph)().Descendants(Of RunStyle).Where(Function(rs) rs.Val.Value = rsStyleId.Val.Value).Count() <> 0 Then
			Return False
		End If
		Return True
	End Function

End Class
