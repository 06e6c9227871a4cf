' Checks the flash-filled values in column B of the 優勝集計 sheet. VerifyInner compares B2 through B9
' with the answer sheet using IsSameFormulaA1 and fails at the first difference.
' VerifyInnerMistake fails when B10 holds any value. IsNeedMistakeCheckAtReal is overridden to
' return False.
Imports Zalrovan.Mos.Core

''' <summary>
''' 数式の操作 1
''' 「優勝集計」シートのB2:B9の範囲に、フラッシュフィル機能で隣接するセルの値を入力する場合、次の指定された値を返すようにしなければならない。
'''	-B2:B4セル:“優勝”と半角の間隔を空けで文字列が結合された文字
'''	-B5:B9セル:それぞれB2:B4セルと同じデータが反映された状態
''' </summary>
Public Class Verifier6_11_01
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

        'B10セルに値が入っている場合
        '   f(w,B10)<>Empty Then Fail
        If String.IsNullOrEmpty(Me.WorkDocument.GetCellValue(sheetIndex, 10, "B")) = False Then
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

        ' 	    -B2:B4セル:“優勝”と半角の間隔を空けで文字列が結合された文字
        '	    -B5:B9セル:それぞれB2:B4セルと同じデータが反映された状態
        ' Not f(w, B?) Like f(a,B?)  2≦?≦9  Then Fail

        Dim targetColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B")
        ' 2から9を比較
        For rowIndex As Integer = 2 To 9
            If Me.IsSameFormulaA1(sheetIndex, rowIndex, targetColumn, answerSheetIndex, Nothing) = False Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
