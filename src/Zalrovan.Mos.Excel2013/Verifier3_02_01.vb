' Checks sheet order and sheet count in the work workbook by sheet index, without consulting the
' answer workbook.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq

Public Class Verifier3_02_01
    Inherits AbstractSpreadsheetVerifier

    Private Const 商品一覧SheetName As String = "商品一覧"
    Private Const 請求書SheetName As String = "請求書"

    Protected Overrides Function VerifyInner() As Boolean

        Dim itemsSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(商品一覧SheetName)
        Dim billSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(請求書SheetName)

        ' -1 is treated as a missing sheet, so both sheets must be found before their positions
        ' are compared.
        If itemsSheetIndex = -1 OrElse billSheetIndex = -1 Then Return False
        ' 請求書 must sit immediately before 商品一覧. For example, bill at 0 and items at 1 passes, but
        ' items at 0 and bill at 1 fails.
        If billSheetIndex + 1 <> itemsSheetIndex Then Return False


        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        '請求書シートが削除されている
        If Not Me.WorkDocument.GetSheets.Count < 3 Then Return False

        Return True
    End Function

End Class
