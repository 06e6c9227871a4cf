' Checks that four formula cells in the target sheet match the answer workbook's formulas,
' stopping at the first mismatch.
Imports Zalrovan.Mos.Core

''' <summary>
''' COUNTIF関数が使用されていることを確認します。(確認のみ)
''' </summary>
Public Class Verifier5_17_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' The outer loop walks column numbers from B to C and the inner loop walks rows 24 and 25,
        ' so the cells are checked as B24, B25, C24, C25. IsSameFormulaA1 takes the row before the
        ' column.
        For i = SpreadsheetDocument.GetColumnNumberFromLetter("B") To SpreadsheetDocument.GetColumnNumberFromLetter("C")
            For j As Integer = 24 To 25
                If Not IsSameFormulaA1(sheetIndex, j, i, answerSheetIndex, Nothing) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

End Class
