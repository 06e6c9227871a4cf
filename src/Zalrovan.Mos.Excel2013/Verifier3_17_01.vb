' Passes only when cell D6 on the 請求書 sheet of the work workbook has no hyperlink; the answer
' workbook is not consulted.
Imports Zalrovan.Mos.Core

Public Class Verifier3_17_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "請求書"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)

        'D6 のハイパーリンクが削除されていること
        If Me.WorkDocument.GetCellHyperLink(workSheetIndex, 6, "D") IsNot Nothing Then Return False

        Return True
    End Function

End Class
