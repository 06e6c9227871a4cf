' Checks the merge and cell styling of the 優勝記録 sheet in two methods. VerifyInnerMistake fails
' when the sheet is missing, when no A1:G1 merge cell is found, or when GetCellStyle returns a
' style for A5 or H4. VerifyInner repeats the sheet and merge checks. It then compares columns A
' through G of row 1, and after that of row 4, against the answer sheet with IsSameCellStyle and
' IsSameCellAlignment, failing at the first mismatch. IsNeedMistakeCheckAtReal is overridden to
' return True.
Imports Zalrovan.Mos.Core

''' <summary>
''' 書式の設定 1
''' 「優勝記録」シートのA1:G1セルが結合されていて、結合セルのデータが中央揃えになっており、それ以外のセルのデータが左揃えになっていること。
''' </summary>
Public Class Verifier6_03_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝記録"

    ''' <summary>
    ''' 指摘をするか
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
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
            ' A negative index means the sheet was not found. Returning here keeps that index away
            ' from the merge and style lookups below.
            Return False
        End If

        '該当のマージセルが存在するか
        Dim mergeCell As DocumentFormat.OpenXml.Spreadsheet.MergeCell = Me.WorkDocument.GetMergeCell(sheetIndex, "A1:G1")
        ' GetMergeCell is asked for exactly the range text "A1:G1". A Nothing result fails the
        ' check.
        If mergeCell Is Nothing Then
            Return False
        End If

        'f(w,A5)=True OR f(w,H4)=True Then Fail
        '該当のセルにスタイルが設定されている場合はエラー
        If Me.WorkDocument.GetCellStyle(sheetIndex, 5, SpreadsheetDocument.GetColumnNumberFromLetter("A")) IsNot Nothing OrElse Me.WorkDocument.GetCellStyle(sheetIndex, 4, SpreadsheetDocument.GetColumnNumberFromLetter("H")) IsNot Nothing Then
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

        '該当のマージセルが存在するか
        Dim mergeCell As DocumentFormat.OpenXml.Spreadsheet.MergeCell = Me.WorkDocument.GetMergeCell(sheetIndex, "A1:G1")
        If mergeCell Is Nothing Then
            Return False
        End If

        ' 比較する列数
        Dim columnStart As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim columnEnd As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("G")
        ' 確認したいのは各セル番地
        For columnI As Integer = columnStart To columnEnd
            ' セルスタイルの比較
            If Me.IsSameCellStyle(sheetIndex, 1, columnI, answerSheetIndex) = False Then
                Return False
            End If

            ' セル配置の比較
            If Me.IsSameCellAlignment(sheetIndex, 1, columnI, answerSheetIndex) = False Then
                Return False
            End If
        Next

        ' 比較する列数
        columnStart = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        columnEnd = SpreadsheetDocument.GetColumnNumberFromLetter("G")
        ' 確認したいのは各セル番地
        For columnI As Integer = columnStart To columnEnd
            ' セルスタイルの比較
            If Me.IsSameCellStyle(sheetIndex, 4, columnI, answerSheetIndex) = False Then
                Return False
            End If

            ' セル配置の比較
            If Me.IsSameCellAlignment(sheetIndex, 4, columnI, answerSheetIndex) = False Then
                Return False
            End If
        Next

        ' Reached only after all 14 cells, 7 in row 1 and 7 in row 4, pass both comparisons.
        Return True
    End Function

End Class
