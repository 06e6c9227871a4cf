' Checks a tracked-review task. It passes only when the WordEx5_01Result flag in
' WorkOfficeManager's last status is set, the work document holds exactly three comments, and the
' first paragraph of its second comment has the same text as the answer document's.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ①レビューの変更履歴を記録する
''' </summary>
Public Class Verifier5_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' The status flag is tested first, so no document part is read when it is false.
        If Not Me.WorkOfficeManager.LastStatus.WordEx5_01Result Then
            Return False
        End If

        Dim workComments As WordprocessingCommentsPart = Me.WorkDocument.Document.MainDocumentPart.WordprocessingCommentsPart

        If workComments.Comments.Count <> 3 Then
            Return False
        End If
        ' ElementAtOrDefault(1) is the second comment; the count test above ensures it exists in
        ' the work document.
        Dim workParagraph As Wordprocessing.Paragraph = workComments.Comments.ElementAtOrDefault(1).Elements(Of Wordprocessing.Paragraph)().First()

        Dim answerComments As WordprocessingCommentsPart = Me.AnswerDocument.Document.MainDocumentPart.WordprocessingCommentsPart
        Dim answerParagraph As Wordprocessing.Paragraph = answerComments.Comments.ElementAtOrDefault(1).Elements(Of Wordprocessing.Paragraph)().First()

        If Not String.Equals(workParagraph.InnerText, answerParagraph.InnerText) Then
            Return False
        End If

        Return True
    End Function

End Class
