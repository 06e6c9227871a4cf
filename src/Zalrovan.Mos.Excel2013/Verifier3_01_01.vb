' Passes only when the inherited IsSameTabColor check succeeds for the 商品一覧 sheet and then for the
' 請求書 sheet.
Imports Zalrovan.Mos.Core

Public Class Verifier3_01_01
    Inherits AbstractSpreadsheetVerifier

    Private Const 商品一覧SheetName As String = "商品一覧"
    Private Const 請求書SheetName As String = "請求書"

    Protected Overrides Function VerifyInner() As Boolean

        If Not Me.IsSameTabColor(Verifier3_01_01.商品一覧SheetName) Then Return False
        If Not Me.IsSameTabColor(Verifier3_01_01.請求書SheetName) Then Return False

        Return True
    End Function

End Class
