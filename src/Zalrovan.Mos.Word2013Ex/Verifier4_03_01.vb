' Checks that a comment was resolved. The work document must hold exactly one comment. The
' paragraph ID of its first paragraph must equal the paragraph ID of the answer document's
' comment. The last reported Word status must show comments hidden.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4-3 コメントを解決済みにする
''' </summary>
Public Class Verifier4_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim wp = WorkDocument.Document.MainDocumentPart.WordprocessingCommentsPart
        If wp.Comments.Count <> 1 Then
            'コメントが１個ではない
            Return False
        End If
        Dim wpc1 = wp.Comments.FirstOrDefault
        ' First throws if the comment has no paragraph, while FirstOrDefault on the comment list
        ' cannot come back empty after the count check.
        Dim work = wpc1.Elements(Of Paragraph).First

        Dim ap = AnswerDocument.Document.MainDocumentPart.WordprocessingCommentsPart
        Dim apc1 = ap.Comments.FirstOrDefault
        Dim ans = apc1.Elements(Of Paragraph).First

        ' The paragraph ID is compared, not the text, so the comment must be the same paragraph as
        ' the answer's comment.
        If Not IsSameVal_OpenXmlSimpleType(work.ParagraphId, ans.ParagraphId) Then
            Return False
        End If

        If WorkOfficeManager.LastStatus.ShowComments Then
            'コメントが表示状態
            Return False
        End If

        Return True
    End Function

End Class
