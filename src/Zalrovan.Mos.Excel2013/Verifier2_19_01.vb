Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Checks that widening the columns kept the values and left each column width close to the answer.
''' </summary>
Public Class Verifier2_19_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' All columns is same width?
        Dim fromColNum As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim toColNum As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("J")
        For colNum As Integer = fromColNum To toColNum
            ' Is same values?
            If IsSameString(worksheetIndex1, 8, colNum, SheetIndexType.Document) = False Then Return False
            If IsSameString(worksheetIndex1, 62, colNum, SheetIndexType.Document) = False Then Return False
            ' Each width may differ from the answer by up to 0.25.
            If IsSameColumnWidth(worksheetIndex1, worksheetIndex2, colNum, 0.25) = False Then Return False
        Next

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim fromColNum As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        Dim toColNum As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("J")
        ' The real exam checks only row 8. Row 62 is not graded.
        For colNum As Integer = fromColNum To toColNum
            ' Is same values?
            If IsSameString(worksheetIndex1, 8, colNum, SheetIndexType.Document) = False Then Return False
        Next

        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("A"), 0.25) = False Then Return False
        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("B"), 0.25) = False Then Return False
        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("C"), 0.25) = False Then Return False
        ' Column D gets a looser 1.35 tolerance and must also be best fit below.
        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("D"), 1.35) = False Then Return False
        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("E"), 0.25) = False Then Return False
        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("F"), 0.25) = False Then Return False
        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("G"), 0.25) = False Then Return False
        If Me.IsSameColumnWidth(worksheetIndex1, worksheetIndex2, SpreadsheetDocument.GetColumnNumberFromLetter("H"), 0.25) = False Then Return False

        If Me.WorkDocument.IsBestFitColumn(worksheetIndex1, "D") = False Then Return False

        Return True
    End Function
End Class
