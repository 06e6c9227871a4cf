' Compares column widths on the 優勝集計 sheet with the answer sheet through IsSameColumnWidth, with
' 0.25 as its last argument. VerifyInnerMistake applies this to column B and VerifyInner to column
' A. Each fails when the sheet is missing. IsNeedMistakeCheckAtReal is overridden to return False.
Imports Zalrovan.Mos.Core

''' <summary>
''' Excel のテーブル 2
''' 「優勝集計」シートのB列幅が、次のようであること。
'''   -B列:自動調節
'''   A列が変更されていれば手動設定か自動調節かは問わない。
''' </summary>
Public Class Verifier6_13_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝集計"

    ''' <summary>
    ''' 指摘をするか
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' 指摘専用の検証処理
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        ' 必須シートがない場合は不正解とする
        If sheetIndex < 0 Then
            Return False
        End If

        'B 列  : 自動調整
        If Not Me.IsSameColumnWidth(sheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("B"), 0.25) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        ' 必須シートがない場合は不正解とする
        If sheetIndex < 0 Then
            Return False
        End If

        'A 列 : 任意 (変更していれば設定は自動調整 or 手動は問わず）
        If Not Me.IsSameColumnWidth(sheetIndex, answerSheetIndex, SpreadsheetDocument.GetColumnNumberFromLetter("A"), 0.25) Then
            Return False
        End If
        Return True
    End Function

End Class
