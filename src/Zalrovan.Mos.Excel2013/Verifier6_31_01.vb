' Compares the entry-list block A1:G16 on the named sheet with the answer workbook cell by cell,
' 16 rows by 7 columns, 112 cells in all. It stops at the first cell whose string differs, and a
' sheet missing from the work file fails before any cell is read.
Option Explicit On
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

Public Class Verifier6_31_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "2014年秋大会エントリー"

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerTargetSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        'シートが存在しない
        If targetSheetIndex < 0 Then
            Return False
        End If

        For rowIndex As Integer = 1 To 16
            For columnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To _
                                                SpreadsheetDocument.GetColumnNumberFromLetter("G")
                '行 1 ～ 16、列 A ～ G の開催一覧のセル範囲
                If Not IsSameString(targetSheetIndex, answerTargetSheetIndex, rowIndex, columnNumber, SheetIndexType.Document) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function
End Class
