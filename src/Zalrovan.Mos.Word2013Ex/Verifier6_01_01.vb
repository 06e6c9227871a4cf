' Checks tracked-change state in the work document by revision author. VerifyInner requires that
' no DeletedRun or InsertedRun by InvalidAuthodName0 remains and that a given paragraph exists. It
' also requires that deletions by InvalidAuthodName1 and insertions by InvalidAuthodName2 are
' still tracked. VerifyRealInner requires the InvalidAuthodName0 revisions to be gone, two
' paragraphs to be present and a third to be absent.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System
Imports System.Collections.Generic
Imports System.Linq

Public Class Verifier6_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const InvalidAuthodName0 As String = "青木"
    Private Const InvalidAuthodName1 As String = "森本"
    Private Const InvalidAuthodName2 As String = "川口"

    Protected Overrides Function VerifyInner() As Boolean

        ' 削除しようとした変更管理と挿入しようとした変更管理は残っていない
        Dim deletedRuns As IEnumerable(Of DeletedRun) = WorkDocument.Body.Descendants(Of DeletedRun)()
        ' Counts every DeletedRun in the body whose Author matches; any non-zero count means a
        ' revision by this author is still pending.
        If deletedRuns.Count(Function(d) InvalidAuthodName0.Equals(d.Author.Value)) <> 0 Then Return False

        Dim insertedRuns As IEnumerable(Of InsertedRun) = WorkDocument.Body.Descendants(Of InsertedRun)()
        If insertedRuns.Count(Function(i) InvalidAuthodName0.Equals(i.Author.Value)) <> 0 Then Return False
        ' 変更は受け入れ済み
        If WorkDocument.GetParagraph("手軽にガーデニングを楽しんでみませんか。", True, True, True) Is Nothing Then Return False

        ' 削除しようとしていた変更管理は削除されていない
        deletedRuns = WorkDocument.Body.Descendants(Of DeletedRun)()
        ' The rule is inverted here: at least one deletion by InvalidAuthodName1 must remain, so
        ' that author's revisions must be left unresolved.
        If deletedRuns.Count(Function(d) InvalidAuthodName1.Equals(d.Author.Value)) = 0 Then Return False

        ' 挿入しようとした変更管理は、挿入されている
        insertedRuns = WorkDocument.Body.Descendants(Of InsertedRun)()
        ' Likewise, at least one insertion by InvalidAuthodName2 must still be tracked.
        If insertedRuns.Count(Function(i) InvalidAuthodName2.Equals(i.Author.Value)) = 0 Then Return False

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        ' 削除しようとしていた変更管理は削除され、削除しようとしていた箇所は表示されていない
        Dim deletedRuns As IEnumerable(Of DeletedRun) = WorkDocument.Body.Descendants(Of DeletedRun)()
        If deletedRuns.Count(Function(d) InvalidAuthodName0.Equals(d.Author.Value)) <> 0 Then Return False

        ' 挿入しようとした変更管理は削除され、削除しようとした箇所は表示されている
        Dim insertedRuns As IEnumerable(Of InsertedRun) = WorkDocument.Body.Descendants(Of InsertedRun)()
        If insertedRuns.Count(Function(i) InvalidAuthodName0.Equals(i.Author.Value)) <> 0 Then Return False
        If WorkDocument.GetParagraph("手軽にガーデニングを楽しんでみませんか。", True, True, True) Is Nothing Then Return False
        If WorkDocument.GetParagraph("そんなに大きな庭がなくても、", True, True, True) Is Nothing Then Return False
        ' Negated test: this paragraph must not be found, so its text has to be gone from the
        ' document.
        If Not WorkDocument.GetParagraph("鉢植えを、", True, True, True) Is Nothing Then Return False

        Return True
    End Function
End Class
