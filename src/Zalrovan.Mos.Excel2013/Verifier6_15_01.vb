' Looks up the 国別優勝回数 table on the work and answer 優勝集計 sheets by exact name and passes both to
' IsSameTableStyle. The check passes only when that call returns True. The steps are the same as
' in Verifier6_14_01.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Excel のテーブル 4
''' 解答ファイルと同じテーブルのスタイルオプションが設定されていること。
''' </summary>
Public Class Verifier6_15_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝集計"

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        ' 解答と同じテーブルのスタイルが設定されているか
        Dim target As Table = Me.WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Name.Value.Equals("国別優勝回数"))
        Dim answer As Table = Me.AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Name.Value.Equals("国別優勝回数"))

        ' オプション一致を確認（メソッド内でNothingは処理済み）
        If Me.IsSameTableStyle(target, answer) = False Then
            Return False
        End If
        Return True
    End Function

End Class
