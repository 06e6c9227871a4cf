' Checks that the conditional formatting on E4:E23 of the target sheet matches the answer
' workbook, returning False if it does not. Only that one range is examined, and the outcome is
' whatever IsSameConditionalFormatting reports for it.
Imports Zalrovan.Mos.Core

''' <summary>
''' 条件付き書式に正しい書式設定が設定されていることを確認します。(確認のみ)
''' </summary>
Public Class Verifier5_19_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not IsSameConditionalFormatting(sheetIndex, "E4:E23", answerSheetIndex, Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
