' Checks that four paragraphs use the style named "heading 3". VerifyInner collects the paragraphs
' matching the four texts in order and requires each one to resolve to that style name.
' VerifyInnerMistake passes unless some other paragraph also uses that style.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System

Public Class Verifier1_18_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const StyleName As String = "heading 3"
    Private ReadOnly Property TargetTexts As New List(Of String) From {
                                          "脂溶性ビタミン",
                                          "水溶性ビタミン",
                                          "ミネラル",
                                          "食物繊維"}

    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        Dim index = 0
        Dim targetParagraphs As New List(Of Paragraph)
        For Each p As Paragraph In paragraphs
            ' Unlike the contiguous scans, paragraphs in between do not reset progress. Each text
            ' is matched by the first paragraph with equal InnerText after the previous match.
            If TargetTexts(index).Equals(p.InnerText) Then
                index += 1
                targetParagraphs.Add(p)
            End If
            If index = TargetTexts.Count Then Exit For
        Next
        ' Finding fewer than four texts, in that order, means False.
        If targetParagraphs.Count <> TargetTexts.Count Then Return False
        For Each p As Paragraph In targetParagraphs
            ' The style is resolved through the paragraph's style id and judged by its name, not
            ' its id.
            Dim paraStyle = WorkDocument.GetStyle(p.ParagraphProperties.ParagraphStyleId, Nothing)
            If Not StyleName.Equals(paraStyle.StyleName.Val.Value) Then Return False
        Next
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        For Each p As Paragraph In paragraphs
            ' Paragraphs without a direct style id are skipped, as are styles that cannot be
            ' resolved or have no name.
            If p.ParagraphProperties Is Nothing OrElse p.ParagraphProperties.ParagraphStyleId Is Nothing Then Continue For
            Dim paraStyle = WorkDocument.GetStyle(p.ParagraphProperties.ParagraphStyleId, Nothing)
            If paraStyle Is Nothing OrElse paraStyle.StyleName Is Nothing Then Continue For
            ' A paragraph with the style whose text is not one of the four fails the whole check.
            If StyleName.Equals(paraStyle.StyleName.Val.Value) AndAlso _
                Not TargetTexts.Contains(p.InnerText) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
