' Checks column visibility on the 商品一覧 sheet of the work workbook. E must be hidden while its
' neighbours D and F stay visible, so hiding a wider range fails.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier3_06_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        'E列が非表示になっていること
        If Me.WorkDocument.IsVisibleColumn(workSheetIndex, "E") Then Return False

        'D列、F列が表示されていること
        If Not Me.WorkDocument.IsVisibleColumn(workSheetIndex, "D") Then Return False
        If Not Me.WorkDocument.IsVisibleColumn(workSheetIndex, "F") Then Return False

        Return True
    End Function

End Class
