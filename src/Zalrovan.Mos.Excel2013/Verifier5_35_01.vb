Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' 5-35の検証を行います
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_35_01
    Inherits AbstractSpreadsheetVerifier

	'対象のシート名
	Const TargetSheetName As String = "研修受講対象者"

	''' <inheritdoc/>
	Protected Overrides Function VerifyInner() As Boolean

		' Passes only when the table spanning I3:K9 on the same-named sheet has the same table
		' style in the worked document as in the answer document.
		Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
		Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
		' I3～K9 テーブルスタイル
		Dim tableWork As DocumentFormat.OpenXml.Spreadsheet.Table = Me.WorkDocument.GetTables(workIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K9"))
		' The match needs the exact reference string "I3:K9", so a table at any other range is not
		' picked and the variable stays Nothing.
		Dim tableAnswer As DocumentFormat.OpenXml.Spreadsheet.Table = Me.AnswerDocument.GetTables(answerIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("I3:K9"))
		If Not IsSameTableStyle(tableWork, tableAnswer) Then
			Return False
		End If

		Return True
	End Function


End Class
