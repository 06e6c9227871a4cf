' Compares the formula in each cell of C5:C45 on the 商品一覧 sheet with the answer workbook, 41 cells
' in all, and stops at the first mismatch.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier3_11_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim columnNumberC As Integer = GetColumnNumberFromLetter("C")

        ' Both sheets must be found before any cell is compared.
        If workSheetIndex = -1 OrElse ansSheetIndex = -1 Then Return False
        'C5:C45の数式が一致することをチェック
        For rowNumber As Integer = 5 To 45
            If Not Me.IsSameFormulaA1(workSheetIndex, rowNumber, columnNumberC, ansSheetIndex, Nothing) Then Return False
        Next

        Return True
    End Function

End Class
