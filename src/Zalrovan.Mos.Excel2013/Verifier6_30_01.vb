Option Explicit On
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' Grades sheet order and content on the entry sheet. The chart sheet must sit directly before the
''' entry sheet, and the entry sheet must be the last sheet. A separate check rejects workbooks with
''' five or more sheets, then compares cell B1 of the entry sheet with the answer file. Each
''' override finds its sheets in WorkDocument by name and returns False at the first rule that
''' fails.
''' </summary>
Public Class Verifier6_30_01
    Inherits AbstractSpreadsheetVerifier

    Private Const _2014年秋大会エントリーSheetName As String = "2014年秋大会エントリー"
    Private Const 国別優勝回数グラフSheetName As String = "国別優勝回数グラフ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim _2014年秋大会エントリーSheetIndex As Integer = WorkDocument.GetSheetIndex(_2014年秋大会エントリーSheetName)
        Dim 国別優勝回数グラフSheetIndex As Integer = WorkDocument.GetSheetIndex(国別優勝回数グラフSheetName)

        'シートがワークシートに存在しない
        If WorkDocument.GetSheet(_2014年秋大会エントリーSheetName) Is Nothing Then
            Return False
        End If
        If WorkDocument.GetSheet(国別優勝回数グラフSheetName) Is Nothing Then
            Return False
        End If

        'シートの順番チェック
        If 国別優勝回数グラフSheetIndex <> _2014年秋大会エントリーSheetIndex - 1 Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        'シートが5個以上存在する
        If Not (5 > WorkDocument.GetSheets.Count) Then
            Return False
        End If

        Dim _2014年秋大会エントリーSheetIndex As Integer = WorkDocument.GetSheetIndex(_2014年秋大会エントリーSheetName)
        ' The answer index is looked up by name, so the sheet may sit at different positions in
        ' the two files.
        Dim _2014年秋大会エントリーAnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(_2014年秋大会エントリーSheetName)

        '項目名　"開催日"
        If Not IsSameString(_2014年秋大会エントリーSheetIndex, _2014年秋大会エントリーAnswerSheetIndex, 1, "B", SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim _2014年秋大会エントリーSheetIndex As Integer = WorkDocument.GetSheetIndex(_2014年秋大会エントリーSheetName)

        'シートが最後に存在しない
        If WorkDocument.GetSheets.Count <> _2014年秋大会エントリーSheetIndex + 1 Then
            Return False
        End If
        Return True
    End Function
End Class
