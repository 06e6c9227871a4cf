' Compares only how many endnotes and footnotes the work document has against the answer document.
' Note contents and ids are not examined, and every note returned is counted.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier5_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' 文末脚注
        Dim workEndnoteCollection As IEnumerable(Of Endnote) = Me.WorkDocument.GetEndNotes
        Dim ansEndnoteCollection As IEnumerable(Of Endnote) = Me.AnswerDocument.GetEndNotes

        ' Endnotes are compared first, so a difference here returns before the footnotes are read.
        If workEndnoteCollection.Count <> ansEndnoteCollection.Count Then
            Return False    ' 件数が異なる場合
        End If

        ' 脚注
        Dim workFootnoteCollection As IEnumerable(Of Footnote) = Me.WorkDocument.GetFootNotes
        Dim ansFootnoteCollection As IEnumerable(Of Footnote) = Me.AnswerDocument.GetFootNotes

        If workFootnoteCollection.Count <> ansFootnoteCollection.Count Then
            Return False    ' 件数が異なる場合
        End If

        Return True
    End Function

End Class
