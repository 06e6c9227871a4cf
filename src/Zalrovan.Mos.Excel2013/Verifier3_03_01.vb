' Compares the hyperlink in cell F2 of the 商品一覧 sheet between the work and answer workbooks
' through IsSameCellHyperLink.
Imports Zalrovan.Mos.Core

Public Class Verifier3_03_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"
    Private Const TargetUrl As String = "https://example.com/travelshopbp/"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' The sheet indexes go to the helper without a -1 check.
        If Not Me.IsSameCellHyperLink(workSheetIndex, 2, "F", ansSheetIndex) Then Return False

        Return True
    End Function

End Class
