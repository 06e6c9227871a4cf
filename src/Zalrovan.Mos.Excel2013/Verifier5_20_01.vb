' Checks a workbook-level setting, the font theme, against the answer workbook. The comparison
' call takes no sheet index, so the result concerns the whole workbook rather than the target
' sheet.
Imports Zalrovan.Mos.Core

''' <summary>
''' Excel全体のフォントのテーマが正しく設定されていることを確認します。(確認のみ)
''' </summary>
Public Class Verifier5_20_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not IsSameWorkBookFontTheme() Then
            Return False
        End If

        Return True
    End Function

End Class
