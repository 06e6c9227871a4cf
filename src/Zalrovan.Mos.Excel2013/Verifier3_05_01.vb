' Checks column best-fit settings on the 商品一覧 sheet of the work workbook only: column G must be
' best-fit, while F and H must not be.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier3_05_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        ' The index is passed on without a -1 check.
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        '「備考」列が最適化されていること
        If Not Me.WorkDocument.IsBestFitColumn(workSheetIndex, "G") Then Return False

        '他の列が最適化されていないこと
        If Me.WorkDocument.IsBestFitColumn(workSheetIndex, "F") Then Return False
        If Me.WorkDocument.IsBestFitColumn(workSheetIndex, "H") Then Return False

        Return True
    End Function

End Class
