' Requires a merged range E28:F29 on the target sheet. It then compares E28, the top-left cell of
' that merge, with the answer workbook for its string, text wrapping and alignment, in that order.
Imports Zalrovan.Mos.Core

''' <summary>
''' 結合セルが作成されていることを確認します。[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_24_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the work document is queried for the merge, and the answer workbook's merges are
        ' not consulted. A missing E28:F29 fails before any cell is compared.
        If WorkDocument.GetMergeCell(sheetIndex, "E28:F29") Is Nothing Then
            Return False
        End If

        If Not IsSameString(sheetIndex, answerSheetIndex, 28, "E", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameCellWrapText(sheetIndex, 28, "E", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellAlignment(sheetIndex, 28, "E", answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

End Class
