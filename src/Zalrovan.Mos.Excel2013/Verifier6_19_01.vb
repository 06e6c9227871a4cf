' Compares the formulas in cells B14, B15 and B16 of the work sheet through IsSameFormulaA1, one
' cell at a time. The first cell that does not match returns False, and the remaining rows are not
' looked at.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_19_01クラス
''' </summary>
Public Class Verifier6_19_01
    Inherits AbstractSpreadsheetVerifier
    Private Const WorkSheetName As String = "優勝集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        ' 6.19_01_行合計計算の値チェック

        Dim targetColumnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B")
        ' The range is inclusive, so three cells are checked.
        For targetRowNumber As Integer = 14 To 16

            ' ・セル値
            If IsSameFormulaA1(WorkSheetIndex, targetRowNumber, targetColumnNumber, Nothing, SheetIndexType.Document) = False Then
                Return False
            End If

        Next

        Return True
    End Function
End Class
