' Checks the formulas in column F of the 優勝記録 sheet. VerifyInnerMistake fails when the sheet is
' missing or when cell F34 holds any value. VerifyInner compares F5 through F33 with the answer
' sheet through IsSameFormulaA1 and fails at the first row that differs. IsNeedMistakeCheckAtReal
' is overridden to return True.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 数式の操作 1
''' 「優勝記録」シートのF列に各国の優勝回数を求める数式を入力する場合、次の指定された値を返すようにしなければならない。
'''	-F5セル:「G5セルに書かれている国が、G5:G33に入力されている国のうち何番目に当たるか」値を返す数式など
'''	-F6:F33セル:F5セルをコピーしたもの
''' </summary>
Public Class Verifier6_05_01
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
            Return False
        End If

        'f(w,F34)<>Empty Then Fail
        If String.IsNullOrEmpty(Me.WorkDocument.GetCellValue(sheetIndex, 34, SpreadsheetDocument.GetColumnNumberFromLetter("F"))) = False Then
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

        ' Not f(w, F?) Like f(a, F?)  5≦?≦33
        ' Then Fail

        Dim targetColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("F")
        ' The loop covers 29 rows, 5 through 33; row 34 is examined only in VerifyInnerMistake.
        ' The last argument to IsSameFormulaA1 is passed as Nothing.
        For rowIndex As Integer = 5 To 33
            If Me.IsSameFormulaA1(sheetIndex, rowIndex, targetColumn, answerSheetIndex, Nothing) = False Then
                Return False
            End If
        Next

        ' Reached only when all 29 cells matched.
        Return True
    End Function

End Class
