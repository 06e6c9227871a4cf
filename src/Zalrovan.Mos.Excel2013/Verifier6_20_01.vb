' Compares the formulas in cells C15 and C16 of the work sheet through IsSameFormulaA1, one cell
' at a time. The loop stops at the first cell that does not match, and the whole check then fails.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_20_01クラス
''' </summary>
Public Class Verifier6_20_01
    Inherits AbstractSpreadsheetVerifier
    Private Const WorkSheetName As String = "優勝集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        ' 6.20_01_A1指定による合計の参照時の値チェック

        Dim targetColumnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("C")
        ' Only rows 15 and 16 are checked.
        For targetRowNumber As Integer = 15 To 16

            ' ・セル値
            If IsSameFormulaA1(WorkSheetIndex, targetRowNumber, targetColumnNumber, Nothing, SheetIndexType.Document) = False Then
                Return False
            End If

        Next

        Return True
    End Function
End Class
