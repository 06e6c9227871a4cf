' Checks the print options of the 優勝記録 sheet. After confirming the sheet exists, the result is
' whatever IsSamePrintOptions returns when comparing it with the answer sheet, with False as its
' third argument.
Imports Zalrovan.Mos.Core

''' <summary>
''' ページの設定 1
'''  「優勝記録」シートの印刷オプションで行列見出しが印刷されないように設定している。
''' </summary>
Public Class Verifier6_08_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝記録"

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

        ' プリントオプションの検証を行う
        If Me.IsSamePrintOptions(sheetIndex, answerSheetIndex, False) = False Then
            Return False
        End If

        Return True
    End Function

End Class
