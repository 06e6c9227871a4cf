' Checks that the first table on the work sheet 注文数分析 has the same table style as the table named
' 会員別注文数分析 on the answer sheet, using the inherited IsSameTableStyle comparison.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 会員別注文数分析__会員別注文数分析テーブルのスタイルが「スタイル（中間）」「黄,表スタイル（中間）9」と同じであることを検証します
''' </summary>
''' <remarks></remarks>
Public Class Verifier7_21_01
    Inherits AbstractSpreadsheetVerifier

    Private Const WorkSheetName As String = "注文数分析"
    Private Const TableName As String = "会員別注文数分析"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)
        Dim answerTable = Me.AnswerDocument.GetTable(answerSheetIndex, TableName)
        ' The work table is whichever table comes first on the sheet, whatever its name; the
        ' answer table is looked up by name. When the sheet has no tables, FirstOrDefault gives
        ' Nothing.
        Dim workTable = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault

        If Not IsSameTableStyle(workTable, answerTable) Then Return False
        Return True
    End Function

End Class
