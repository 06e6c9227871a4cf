' Compares formulas in column F of the target sheet with the answer workbook: rows 4 to 23 in
' VerifyInner, and the neighbouring rows 3 and 24 in VerifyInnerMistake. Each pass stops at its
' first mismatch and returns False.
Imports Zalrovan.Mos.Core

''' <summary>
''' 範囲外の数式が[エ]であることを確認します。(置換範囲: F3:F23)[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_29_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講対象者"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        For i As Integer = 4 To 23
            ' Uses the row-then-column-letter overload, with the final argument passed as Nothing
            ' for every row.
            If Not IsSameFormulaA1(sheetIndex, i, "F", answerSheetIndex, Nothing) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 間違い探し処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' F3 and F24 bracket the checked block, so a change that spilled beyond rows 4 to 23 shows
        ' up here.
        If Not IsSameFormulaA1(sheetIndex, 3, "F", answerSheetIndex, Nothing) Then
            Return False
        End If

        If Not IsSameFormulaA1(sheetIndex, 24, "F", answerSheetIndex, Nothing) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 間違い探しを行う必要がある場合にTrue
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property
End Class
