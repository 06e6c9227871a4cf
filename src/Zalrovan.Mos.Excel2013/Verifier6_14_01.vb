' Checks that the 国別優勝回数 table on the 優勝集計 sheet has the same table style as the answer's. Both
' files are searched for a table with that exact name, and the pair is passed to IsSameTableStyle,
' whose result decides the check.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Excel のテーブル 3
''' 解答ファイルと同じテーブルのスタイル (書式) が設定されていること。
''' </summary>
Public Class Verifier6_14_01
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

        If Me.IsSameTableStyle(target, answer) = False Then
            Return False
        End If

        Return True
    End Function

End Class
