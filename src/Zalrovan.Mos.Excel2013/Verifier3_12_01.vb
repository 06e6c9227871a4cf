' Compares the conditional formatting on range I5:I45 of the 商品一覧 sheet with the answer workbook,
' after confirming that the sheet exists in both.
Imports Zalrovan.Mos.Core

Public Class Verifier3_12_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        If workSheetIndex = -1 OrElse ansSheetIndex = -1 Then Return False

        '商品一覧!I5:I45」のセル範囲に設定されている条件付き書式の設定の書式
        '[次の値を含むセルだけを書式設定]、[1000]で[薄い赤の塗りつぶし(淡色)]が正しく設定されていること
        If Not Me.IsSameConditionalFormatting(workSheetIndex, "I5:I45", ansSheetIndex, Nothing) Then Return False

        Return True
    End Function

End Class
