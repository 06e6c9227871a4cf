' Compares the formulas in cells D15 and D16 of the work sheet through IsSameFormulaA1, checking
' each cell in turn. A mismatch in either cell ends the check with False.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_21_01クラス
''' </summary>
Public Class Verifier6_21_01
    Inherits AbstractSpreadsheetVerifier
    Private Const WorkSheetName As String = "優勝集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        ' 6.21_01_セル範囲の合計の値チェック

        Dim targetColumnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("D")
        ' Row 14 is not part of this check; the range covers only two cells.
        For targetRowNumber As Integer = 15 To 16

            ' ・セル値
            If IsSameFormulaA1(WorkSheetIndex, targetRowNumber, targetColumnNumber, Nothing, SheetIndexType.Document) = False Then
                Return False
            End If

        Next

        Return True
    End Function
End Class
