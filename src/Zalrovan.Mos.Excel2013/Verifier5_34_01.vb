' Compares the table style of the table on the target sheet with the matching table in the answer
' document, with each table found by its exact range string. VerifyInner looks only for "I3:K8".
' VerifyRealInner falls back to "I3:K9" in each document when "I3:K8" is absent. The style
' comparison gets whatever each lookup returned, which may be Nothing.
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' 5-34の検証を行います
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_34_01
    Inherits AbstractSpreadsheetVerifier

    '対象のシート名
    Const TargetSheetName As String = "研修受講対象者"

    ''' <inheritdoc/>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' I3～K8 テーブルスタイル
        Dim tableWork As DocumentFormat.OpenXml.Spreadsheet.Table = Me.WorkDocument.GetTables(workIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K8"))
        ' Matching is by exact string equality on the reference, so a table at any other range is
        ' not found and Nothing is passed on.
        Dim tableAnswer As DocumentFormat.OpenXml.Spreadsheet.Table = Me.AnswerDocument.GetTables(answerIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K8"))
        If Not IsSameTableStyle(tableWork, tableAnswer) Then
            Return False
        End If
		Return True
    End Function

    ''' <inheritdoc/>
    Protected Overrides Function VerifyRealInner() As Boolean

        Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' I3～K8 テーブルスタイル
        Dim tableWork As DocumentFormat.OpenXml.Spreadsheet.Table = Me.WorkDocument.GetTables(workIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K8"))
        Dim tableAnswer As DocumentFormat.OpenXml.Spreadsheet.Table = Me.AnswerDocument.GetTables(answerIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K8"))
        ' The fallback is applied to each document on its own, so a work table at I3:K9 can be
        ' compared with an answer table at I3:K8.
        If tableWork Is Nothing Then
            tableWork = Me.WorkDocument.GetTables(workIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K9"))
        End If
        If tableAnswer Is Nothing Then
            tableAnswer = Me.AnswerDocument.GetTables(answerIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K9"))
        End If
        ' With neither range present in a document, Nothing is what gets compared for that side.
        If Not IsSameTableStyle(tableWork, tableAnswer) Then
            Return False
        End If
		Return True
    End Function
End Class
