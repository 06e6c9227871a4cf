' Checks cell strings on the target sheet against the answer workbook: every cell of H3:I23, plus
' E27 and E28. VerifyInnerMistake instead requires the literal value "," in Q27, Q28 and E40, read
' straight from the work document with no answer comparison. Each check returns False at its first
' failure.
Imports Zalrovan.Mos.Core

''' <summary>
''' 選択範囲内のセル内の数式が[イ]の値に置き換えられていることを確認します。(削除単語: 殿)[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_27_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講対象者"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        For i = SpreadsheetDocument.GetColumnNumberFromLetter("H") To SpreadsheetDocument.GetColumnNumberFromLetter("I")
            For j As Integer = 3 To 23
                If Not IsSameString(sheetIndex, answerSheetIndex, j, i, SheetIndexType.Document) Then
                    Return False
                End If
            Next
        Next

        If Not IsSameString(sheetIndex, answerSheetIndex, 27, "E", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameString(sheetIndex, answerSheetIndex, 28, "E", SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 間違い探し処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Comparing from the literal side means a Nothing cell value gives False rather than an
        ' exception, so an empty Q27 fails the pass.
        If Not ",".Equals(WorkDocument.GetCellValue(sheetIndex, 27, "Q")) Then
            Return False
        End If

        If Not ",".Equals(WorkDocument.GetCellValue(sheetIndex, 28, "Q")) Then
            Return False
        End If

        If Not ",".Equals(WorkDocument.GetCellValue(sheetIndex, 40, "E")) Then
            Return False
        End If

        Return True
    End Function

End Class
