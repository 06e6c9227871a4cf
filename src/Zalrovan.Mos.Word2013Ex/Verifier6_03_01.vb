Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Only these two authors' comments have to be deleted. Comments by anyone else may stay.
''' </summary>
Public Class Verifier6_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Passes a Word document only if none of its comments has an author exactly equal to either of
    ''' the two names below; comments by other authors don't affect the result.
    ''' </summary>
    Private Const InvalidAuthodName1 As String = "森本"
    Private Const InvalidAuthodName2 As String = "川口"

    ''' <summary>
    ''' Each name gets its own scan of the comments, and one match is enough to fail, since
    ''' String.Equals needs an exact match.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim commentPart As WordprocessingCommentsPart = WorkDocument.Document.MainDocumentPart.WordprocessingCommentsPart
        ' Without a comments part, no comments can remain.
        If commentPart Is Nothing Then Return True

        ' 1人目の作成者のコメントは残っていない
        If commentPart.Comments.Elements(Of Comment)().Where(Function(c) InvalidAuthodName1.Equals(c.Author.Value)).Count() <> 0 Then Return False

        ' 2人目の作成者のコメントは残っていない
        If commentPart.Comments.Elements(Of Comment)().Where(Function(c) InvalidAuthodName2.Equals(c.Author.Value)).Count() <> 0 Then Return False

        Return True
    End Function

End Class
