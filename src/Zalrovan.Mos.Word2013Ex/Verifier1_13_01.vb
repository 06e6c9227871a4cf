' Checks that a floating picture in the work document is placed like the picture in the answer
' document. Both documents are located through the paragraph with the fixed text that follows the
' picture. In the work document the paragraph one before that text is tried, then the one two
' before. The answer document always uses the paragraph two before. The checks that follow compare
' the drawing name, require square wrapping on both sides, and compare horizontal and vertical
' relative-from values and alignments. Any missing element or mismatch returns False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Drawing.Pictures
Public Class Verifier1_13_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' Text of the paragraph that comes right after the picture paragraph, used as the landmark in
	''' both documents.
	''' </summary>
	Private Const AfterParagraphText As String = "今月のワンポイントアドバイス"

	Protected Overrides Function VerifyInner() As Boolean


		Dim ajParagraph As Paragraph = Me.WorkDocument.GetParagraph(AfterParagraphText, False, True, True)
		If ajParagraph Is Nothing Then
			Return False
		End If


		Dim targetDrawing As DocumentFormat.OpenXml.Wordprocessing.Drawing = Nothing

		' If the landmark sits at index 10, indexes 9 and then 8 are tried. A negative index, as
		' when the landmark is the first paragraph, makes ElementAtOrDefault return Nothing, and
		' that offset is skipped.
		For i As Integer = 1 To 2

			Dim candidateParagraph As Paragraph = Me.WorkDocument.GetParagraphs().ElementAtOrDefault(Me.WorkDocument.GetParagraphs().IndexOf(ajParagraph) - i)
			If candidateParagraph Is Nothing Then
				Continue For
			End If

			' Only direct Drawing children of the paragraph's last run are seen; a drawing in an
			' earlier run is not found.
			Dim lastRun As Run = candidateParagraph.Elements(Of Run)().LastOrDefault()
			If lastRun Is Nothing Then
				Continue For
			End If

			Dim drawings As IEnumerable(Of DocumentFormat.OpenXml.Wordprocessing.Drawing) = lastRun.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)()
			' Exactly one drawing is required. Zero or two drawings send the loop to the next
			' offset.
			If drawings.Count = 1 Then
				targetDrawing = drawings.FirstOrDefault()
				Exit For
			End If
		Next

		If targetDrawing Is Nothing Then
			Return False
		End If

		' 解答
		Dim ajParagraph2 As Paragraph = Me.AnswerDocument.GetParagraph(AfterParagraphText, False, True, True)
		' Unlike the work side, the answer side uses a fixed offset of two and takes the first
		' drawing of the last run.
		Dim answerPictureParagraph As Paragraph = Me.AnswerDocument.GetParagraphs().ElementAtOrDefault(Me.AnswerDocument.GetParagraphs().IndexOf(ajParagraph2) - 2)
		Dim run2 As Run = answerPictureParagraph.Elements(Of Run)().LastOrDefault()
		Dim drawing2 As DocumentFormat.OpenXml.Wordprocessing.Drawing = run2.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)().FirstOrDefault()

		' The first NonVisualDrawingProperties holds the drawing's name, which is compared with
		' the answer's.
		Dim cnvPr As NonVisualDrawingProperties = targetDrawing.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault()
		If cnvPr Is Nothing Then
			Return False
		End If

		Dim cnvPr2 As NonVisualDrawingProperties = drawing2.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault()
		If IsSameVal_OpenXmlSimpleType(Of StringValue)(cnvPr.Name, cnvPr2.Name) = False Then
			Return False
		End If


		' positionOffsetの確認

		Dim anchorElem As Anchor = targetDrawing.Elements(Of Anchor)().FirstOrDefault()

		' Only a floating picture has an Anchor; an inline picture fails here.
		If anchorElem Is Nothing Then
			Return False
		End If

		Dim anchor2 As Anchor = drawing2.Elements(Of Anchor)().FirstOrDefault()

		Dim wsq As WrapSquare = targetDrawing.Descendants(Of WrapSquare)().FirstOrDefault()

		If wsq Is Nothing Then
			Return False
		End If

		' BothSides means text wraps on the left and right of the square.
		If wsq.WrapText.Value <> WrapTextValues.BothSides Then
			Return False
		End If

		Dim horPstOffset As HorizontalPosition = anchorElem.Elements(Of HorizontalPosition)().FirstOrDefault()
		If horPstOffset Is Nothing Then
			Return False
		End If

		Dim horPstOffset2 As HorizontalPosition = anchor2.Elements(Of HorizontalPosition)().FirstOrDefault()
		If IsSameVal_OpenXmlSimpleType(Of EnumValue(Of HorizontalRelativePositionValues))(horPstOffset.RelativeFrom, horPstOffset2.RelativeFrom) = False Then
			Return False
		End If

		' The position must use an alignment, not a numeric offset, so a picture positioned by
		' offset fails here even if it looks the same.
		Dim horAlig As HorizontalAlignment = horPstOffset.Elements(Of HorizontalAlignment)().FirstOrDefault()
		If horAlig Is Nothing Then
			Return False
		End If
		Dim horAlig2 As HorizontalAlignment = horPstOffset2.Elements(Of HorizontalAlignment)().FirstOrDefault()
		If IsSameVal_OpenXmlLeafElement(Of HorizontalAlignment)(horAlig, horAlig2) = False Then
			Return False
		End If

		Dim verPstOffset As VerticalPosition = anchorElem.Elements(Of VerticalPosition)().FirstOrDefault()
		If verPstOffset Is Nothing Then
			Return False
		End If

		Dim verPstOffset2 As VerticalPosition = anchor2.Elements(Of VerticalPosition)().FirstOrDefault()
		If IsSameVal_OpenXmlSimpleType(Of EnumValue(Of VerticalRelativePositionValues))(verPstOffset.RelativeFrom, verPstOffset2.RelativeFrom) = False Then
			Return False
		End If

		Dim verAlig As VerticalAlignment = verPstOffset.Elements(Of VerticalAlignment)().FirstOrDefault()
		If verAlig Is Nothing Then
			Return False
		End If

		Dim verAlig2 As VerticalAlignment = verPstOffset2.Elements(Of VerticalAlignment)().FirstOrDefault()
		If IsSameVal_OpenXmlLeafElement(Of VerticalAlignment)(verAlig, verAlig2) = False Then
			Return False
		End If

		Return True
	End Function

End Class
