Imports Zalrovan.Mos.Core
Public Class Verifier2_36_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        ' The sheet index is looked up once by name and reused by all four column checks.
        Dim work_sheet_id As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        '列Ｉが非表示であることを確認する
        If WorkDocument.IsVisibleColumn(work_sheet_id, "I") Then
            Return False
        End If

        ' 列Ｊが非表示であることを確認する
        If WorkDocument.IsVisibleColumn(work_sheet_id, "J") Then
            Return False
        End If

        ' 列Ｈが表示されていることを確認する
        If Not WorkDocument.IsVisibleColumn(work_sheet_id, "H") Then
            Return False
        End If

        ' 列Ｋが表示されていることを確認する
        If Not WorkDocument.IsVisibleColumn(work_sheet_id, "K") Then
            Return False
        End If

        Return True
    End Function

End Class
