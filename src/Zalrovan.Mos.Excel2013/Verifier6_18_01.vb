' Checks a task on one sheet by taking the first table on that sheet in both the work and the
' answer workbook and comparing them in two steps: first the autofilter with its column range,
' then the table style. Both checks must pass. The first failure returns False, so a table whose
' autofilter differs never has its style examined.
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_18_01クラス
''' </summary>
Public Class Verifier6_18_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "優勝集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim WorkTable As DocumentFormat.OpenXml.Spreadsheet.Table = WorkDocument.GetTables(WorkSheetIndex).FirstOrDefault()
        Dim AnswerTable As DocumentFormat.OpenXml.Spreadsheet.Table = AnswerDocument.GetTables(AnswerSheetIndex).FirstOrDefault()

        ' 6.18_01_ｵｰﾄﾌｨﾙﾀｰの値チェック
        '   オートフィルターセットについて比較 
        '   任意の列1つの値にフィルターを利用

        Dim ColumnName As New List(Of String)(New String() {"国名", "優勝回数"})

        ' ・テーブル設定のAutoFilterレンジ / 列レンジ
        If IsSameTableAutoFilter(WorkTable, AnswerTable, ColumnName) = False Then
            Return False
        End If

        ' ・テーブルスタイル
        If IsSameTableStyle(WorkTable, AnswerTable) = False Then
            Return False
        End If

        Return True

    End Function
End Class
