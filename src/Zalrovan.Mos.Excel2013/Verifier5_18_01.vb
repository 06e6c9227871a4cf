' Compares the column D sparklines of the target sheet with the answer workbook. VerifyInner
' covers rows 4 to 23. VerifyInnerMistake looks only at rows 3 and 24, just above and below that
' range, and requires both their strings and their sparklines to match the answer. Every check
' returns False at the first mismatch.
Imports Zalrovan.Mos.Core

''' <summary>
''' スパークラインが追加されていることを確認します。[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_18_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Covers rows 4 through 23 inclusive: twenty cells, each of which needs its own sparkline
        ' to match.
        For i As Integer = 4 To 23
            If Not IsSameSparkLine(sheetIndex, answerSheetIndex, i, "D") Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 確認実処理(間違い探し用)
    ''' </summary>
    ''' <returns>実処理の結果がNGならTrue</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Strings are compared before sparklines, so changed text in D3 or D24 fails the pass
        ' before its sparkline is looked at.
        If Not IsSameString(sheetIndex, answerSheetIndex, 3, "D", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameString(sheetIndex, answerSheetIndex, 24, "D", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameSparkLine(sheetIndex, answerSheetIndex, 3, "D") Then
            Return False
        End If

        If Not IsSameSparkLine(sheetIndex, answerSheetIndex, 24, "D") Then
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
            ' Constant True, independent of the documents.
            Return True
        End Get
    End Property
End Class
