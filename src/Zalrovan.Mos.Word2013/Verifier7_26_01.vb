' Finds the table caption paragraph by matching its inner text, which includes field instruction
' text, against a SEQ field pattern followed by a fixed caption phrase. It then checks that the
' wrapper's Text starts with the caption label and number, and that the body element immediately
' before the paragraph is a table. The caption therefore has to be a direct child of the body,
' placed right after the table.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

Public Class Verifier7_26_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean
        '表のキャプションの位置を確認
        Dim targetParagraph As Paragraph = WorkDocument.Body.Descendants(Of Paragraph)() _
            .Where(Function(par) Regex.IsMatch(par.InnerText, ".*SEQ[ ]?表[ ]?\\\*[ ]?ARABIC[ ]?1[ ]?素材ごとの特徴")).FirstOrDefault()

        ' The pattern allows one optional space between each token, and the first paragraph in
        ' document order that matches is used.
        If (targetParagraph Is Nothing) Then Return False

        Dim targetParagraphWrapper As ParagraphWrapper = New ParagraphWrapper(Me.WorkDocument, targetParagraph)

        If (targetParagraphWrapper Is Nothing) Then Return False

        Dim paraText As String = targetParagraphWrapper.Text

        '表キャプションの確認
        Dim regPatToc As String = "^表[ ]?1.*"

        ' The wrapper's Text must start with the label, an optional space and 1. For example, 表 1
        ' followed by the phrase matches, and 表1 followed by the phrase matches as well.
        If (Not Regex.IsMatch(paraText, regPatToc)) Then
            Return False
        End If

        Dim targetIndex As Integer = WorkDocument.Body.ChildElements.IndexOf(targetParagraph)

        ' IndexOf among the body's direct children gives -1 when the paragraph is nested, for
        ' example in a table cell, and 0 when it is the first body element; both fail because
        ' there is no preceding sibling.
        If (targetIndex < 1) Then Return False

        '表のキャプションの直前に表があることを確認
        Dim precedingTable As DocumentFormat.OpenXml.OpenXmlElement = WorkDocument.Body.ChildElements(targetIndex - 1)

        If (Not (TypeOf (precedingTable) Is Table)) Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
