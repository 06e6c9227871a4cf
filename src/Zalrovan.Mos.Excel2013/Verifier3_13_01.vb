' Checks a copied sheet. VerifyInner requires 1万円以上の商品 to sit directly after 商品一覧 and fewer than
' four sheets in total. VerifyInnerMistake compares the A1 values of the two sheets.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq

Public Class Verifier3_13_01
    Inherits AbstractSpreadsheetVerifier

    Private Const 商品一覧SheetName As String = "商品一覧"
    Private Const 一万円以上の商品SheetName As String = "1万円以上の商品"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workItemsSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(商品一覧SheetName)
        Dim workOver10000SheetIndex As Integer = Me.WorkDocument.GetSheetIndex(一万円以上の商品SheetName)

        If workItemsSheetIndex = -1 OrElse workOver10000SheetIndex = -1 Then Return False
        '「商品一覧」の右側に「1万円以上の商品」シートが存在している事
        If workItemsSheetIndex + 1 <> workOver10000SheetIndex Then Return False
        'シート数
        If Not Me.WorkDocument.GetSheets.Count < 4 Then Return False

        Return True
    End Function


    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workItemsSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(商品一覧SheetName)
        Dim workOver10000SheetIndex As Integer = Me.WorkDocument.GetSheetIndex(一万円以上の商品SheetName)

        'シートがコピーされていない
        Dim workItemsA1Value As String = Me.WorkDocument.GetCellValue(workItemsSheetIndex, 1, "A")
        Dim workOver10000A1Value As String = Me.WorkDocument.GetCellValue(workOver10000SheetIndex, 1, "A")
        ' Equal A1 text is taken as the sign that the sheet is a copy, and different values return
        ' False.
        If Not workItemsA1Value.Equals(workOver10000A1Value) Then Return False

        Return True
    End Function

End Class
