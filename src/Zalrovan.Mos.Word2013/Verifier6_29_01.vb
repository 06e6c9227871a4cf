' Checks that a bookmark with a fixed name exists in the work document and that the paragraph
' holding it starts with the expected text. GetBookmarkStart returns the first BookmarkStart whose
' name matches exactly. Its nearest enclosing paragraph's first Text node must then begin with
' MeanText.
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_29_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const MeanBookMarkName As String = "参考にした文献情報"
	Private Const MeanText As String = "参照文献"

	Protected Overrides Function VerifyInner() As Boolean

		' ブックマーク確認
		Dim bookmark As BookmarkStart = Me.GetBookmarkStart(Me.WorkDocument, MeanBookMarkName)
		If bookmark Is Nothing Then
			Return False
		End If

		' ブックマークのある段落
		Dim paragraph As Paragraph = bookmark.Ancestors(Of Paragraph).FirstOrDefault()
		If paragraph Is Nothing Then
			Return False
		End If

		' テキスト取得
		Dim texts = paragraph.Descendants(Of Text)
		If texts Is Nothing Then
			Return False
		End If

		If texts.Count = 0 Then
			Return False
		End If

		Dim firstText As Text = texts(0)
		If firstText Is Nothing Then
			Return False
		End If
		Return firstText.Text.StartsWith(MeanText)
	End Function

	Private Function GetBookmarkStart(document As WordprocessingDocument, name As String) As BookmarkStart
		Return document.Document.MainDocumentPart.RootElement.Descendants(Of BookmarkStart)().Where(
			Function(b As BookmarkStart) b.Name IsNot Nothing AndAlso b.Name.Value.Equals(name)).FirstOrDefault()
	End Function
End Class
