' Checks where a named bookmark sits. VerifyInner finds the bookmark start through
' GetBookmarkStart, climbs to its enclosing paragraph, and passes when that paragraph's first text
' element begins with the expected text. VerifyInnerMistake instead passes when the bookmark start
' is the paragraph's very first child. Both return False when the bookmark or its paragraph is
' missing.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System

Public Class Verifier1_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanBookMarkName As String = "イタリア"
    Private Const MeanText As String = "イタリアでは"

    Protected Overrides Function VerifyInner() As Boolean
        Dim bookmark As Wordprocessing.BookmarkStart = GetBookmarkStart(WorkDocument, MeanBookMarkName)
        If bookmark Is Nothing Then Return False
        Dim p = bookmark.Ancestors(Of Paragraph)().FirstOrDefault
        If p Is Nothing Then Return False
        Dim texts As IEnumerable(Of Wordprocessing.Text) = p.Descendants(Of Wordprocessing.Text)()
        If texts Is Nothing Then Return False
        If texts.Count = 0 Then Return False
        ' Only the paragraph's first text matters, so the check passes whenever the paragraph
        ' opens with the expected text, wherever the bookmark lies inside it.
        Dim targetText = texts(0)
        If targetText Is Nothing Then Return False
        Return targetText.Text.StartsWith(MeanText)
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim bookmark As Wordprocessing.BookmarkStart = GetBookmarkStart(WorkDocument, MeanBookMarkName)
        If bookmark Is Nothing Then Return False
        Dim para = bookmark.Ancestors(Of Paragraph)().FirstOrDefault
        If para Is Nothing Then Return False

        ' If paragraph properties or any run come before the bookmark, FirstChild is that element
        ' and the result is False.
        Return para.FirstChild.Equals(bookmark)
    End Function

    Private Function GetBookmarkStart(document As Zalrovan.Mos.Core.WordprocessingDocument, name As String) As Wordprocessing.BookmarkStart
        ' Starts without a name are skipped, the comparison is an exact String.Equals, and the
        ' first match in document order is returned.
        Return document.Document.MainDocumentPart.RootElement.Descendants(Of Wordprocessing.BookmarkStart)().Where(Function(b) b.Name IsNot Nothing AndAlso b.Name.Value.Equals(name)).FirstOrDefault
    End Function
End Class
