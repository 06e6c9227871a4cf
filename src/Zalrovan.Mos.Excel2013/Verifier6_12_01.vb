' Checks the 国別優勝回数 table on the 優勝集計 sheet. The work file must contain a table with exactly that
' name. Its Reference, the cell range the table covers, must then equal the answer table's
' Reference according to IsSameVal_OpenXmlSimpleType.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Excel のテーブル 1
''' B2:C9の範囲が「国別優勝回数」という名前でテーブルに設定されていること。
'''   (ただし解答ファイルのテーブルのスタイル (書式) の呼称が「表スタイル（中）4」であっても問わない)
''' </summary>
Public Class Verifier6_12_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝集計"
    ''' <summary>
    ''' The name is matched with String.Equals, so the comparison is ordinal and case-sensitive.
    ''' </summary>
    Private Const TableName As String = "国別優勝回数"

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        ' B2:C9の範囲が「国別優勝回数」という名前でテーブルに設定されていること
        Dim target As Table = Me.WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Name.Value.Equals(TableName))
        Dim answer As Table = Me.AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Name.Value.Equals(TableName))

        If target Is Nothing Then
            Return False
        End If

        ' 範囲の指定が解答と異なる場合は不正解とする
        If Not Me.IsSameVal_OpenXmlSimpleType(target.Reference, answer.Reference) Then
            Return False
        End If

        Return True
    End Function

End Class
