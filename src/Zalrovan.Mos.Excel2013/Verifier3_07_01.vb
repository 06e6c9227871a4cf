' Compares the style of the table named 商品一覧 on the 商品一覧 sheet between the work and answer
' workbooks through IsSameTableStyle.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier3_07_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"
    Private Const TargetTableName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim ansTable As Table = Me.AnswerDocument.GetTable(ansSheetIndex, TargetTableName)
        ' The work table is fetched by name here, so the check depends on the table keeping the
        ' name 商品一覧.
        Dim workTable As Table = Me.WorkDocument.GetTable(workSheetIndex, TargetTableName)
        'テーブルのスタイル設定が適用されていること
        If Not Me.IsSameTableStyle(workTable, ansTable) Then Return False

        Return True
    End Function

End Class
