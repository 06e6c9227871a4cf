' Compares strings in column G of the target sheet with the answer workbook. VerifyInner covers
' rows 4 to 23, and VerifyInnerMistake covers rows 3 and 24, the cells just outside that block.
' Both the edited range and its neighbours must match, and the first mismatch returns False.
Imports Zalrovan.Mos.Core

''' <summary>
''' 選択範囲内のセル内の数式が[ウ]の値に置き換えられていることを確認します。(削除単語: 備考)[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_28_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講対象者"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Twenty rows, 4 through 23 inclusive, all in column G.
        For i As Integer = 4 To 23
            If Not IsSameString(sheetIndex, answerSheetIndex, i, "G", SheetIndexType.Document) Then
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

        If Not IsSameString(sheetIndex, answerSheetIndex, 3, "G", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameString(sheetIndex, answerSheetIndex, 24, "G", SheetIndexType.Document) Then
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
            ' Constant True for this verifier, regardless of the documents.
            Return True
        End Get
    End Property
End Class
