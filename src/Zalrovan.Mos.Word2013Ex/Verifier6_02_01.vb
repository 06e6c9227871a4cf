' Checks that every tracked change by InvalidAuthodName1 and InvalidAuthodName2 has been resolved.
' For each author it counts matching Deleted and Inserted elements as well as DeletedRun and
' InsertedRun elements, and any match returns False. After each author's checks, one paragraph is
' tested: it must exist after the first author's checks and must be absent after the second
' author's.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System.Collections.Generic
Imports System.Linq

Public Class Verifier6_02_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const InvalidAuthodName1 As String = "森本"
    Private Const InvalidAuthodName2 As String = "川口"

    Protected Overrides Function VerifyInner() As Boolean

        ' 1人目の変更管理は残っていない
        Dim deleteds As IEnumerable(Of Deleted) = WorkDocument.Body.Descendants(Of Deleted)()
        ' Deleted and DeletedRun are separate element types, so both are counted; a revision kept
        ' in either form fails the check.
        If deleteds.Count(Function(d) InvalidAuthodName1.Equals(d.Author.Value)) <> 0 Then Return False
        Dim deletedRuns As IEnumerable(Of DeletedRun) = WorkDocument.Body.Descendants(Of DeletedRun)()
        If deletedRuns.Count(Function(d) InvalidAuthodName1.Equals(d.Author.Value)) <> 0 Then Return False

        Dim inserteds As IEnumerable(Of Inserted) = WorkDocument.Body.Descendants(Of Inserted)()
        If inserteds.Count(Function(i) InvalidAuthodName1.Equals(i.Author.Value)) <> 0 Then Return False
        Dim insertedRuns As IEnumerable(Of InsertedRun) = WorkDocument.Body.Descendants(Of InsertedRun)()
        If insertedRuns.Count(Function(i) InvalidAuthodName1.Equals(i.Author.Value)) <> 0 Then Return False

        ' Once the first author's revisions are gone, this paragraph's text must be found in the
        ' document.
        If WorkDocument.GetParagraph("そんなに大きな庭がなくても、", True, True, True) Is Nothing Then Return False

        ' 2人目の変更管理は残っていない
        deleteds = WorkDocument.Body.Descendants(Of Deleted)()
        If deleteds.Count(Function(d) InvalidAuthodName2.Equals(d.Author.Value)) <> 0 Then Return False
        deletedRuns = WorkDocument.Body.Descendants(Of DeletedRun)()
        If deletedRuns.Count(Function(d) InvalidAuthodName2.Equals(d.Author.Value)) <> 0 Then Return False

        inserteds = WorkDocument.Body.Descendants(Of Inserted)()
        If inserteds.Count(Function(i) InvalidAuthodName2.Equals(i.Author.Value)) <> 0 Then Return False
        insertedRuns = WorkDocument.Body.Descendants(Of InsertedRun)()
        If insertedRuns.Count(Function(i) InvalidAuthodName2.Equals(i.Author.Value)) <> 0 Then Return False
        ' Negated test: this paragraph must not be found once the second author's revisions are
        ' resolved.
        If Not WorkDocument.GetParagraph("鉢植えを、", True, True, True) Is Nothing Then Return False

        Return True
    End Function

End Class
