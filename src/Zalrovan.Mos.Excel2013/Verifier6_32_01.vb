Option Explicit On
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' Grades the entry sheet by checking cell B6 against the answer file twice, first its hyperlink
''' and then its text, and returns False at the first mismatch.
''' </summary>
Public Class Verifier6_32_01
    Inherits AbstractSpreadsheetVerifier

    Private Const WorkSheetName As String = "2014年秋大会エントリー"

    Protected Overrides Function VerifyInner() As Boolean
        Dim ワーク表SheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)
        Dim 答案表SheetIndex As Integer = AnswerDocument.GetSheetIndex(WorkSheetName)

        '6行目B列の参照URL
        If Not IsSameCellHyperLink(ワーク表SheetIndex, 6, "B", 答案表SheetIndex) Then
            Return False
        End If

        '開催日　マニラ (フィリピン)
        If Not IsSameString(ワーク表SheetIndex, 答案表SheetIndex, 6, "B", SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function
End Class
