Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType

''' <summary>
''' Grades two sheets: the cleared range on one and the cell values on the other. Both checks must
''' pass.
''' </summary>
Public Class Verifier2_06_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex("売上記録")
        ' Is all remove on specified range
        If WorkDocument.GetCells(worksheetIndex, 63, SpreadsheetDocument.GetColumnNumberFromLetter("A"), 68, SpreadsheetDocument.GetColumnNumberFromLetter("D")).FirstOrDefault(Function(c) Not String.IsNullOrEmpty(WorkDocument.GetCellValue(c))) IsNot Nothing Then Return False

        ' Assume answers are same another sheet.
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex("売上集計")
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex("売上集計")
        ' Compares A1:D6 as one block. The real-exam variant checks only A1:A3 and D1:D6, so
        ' columns B and C are not graded there.
        If IsSameString(worksheetIndex1, worksheetIndex2, 1, "A", 6, "D", SheetIndexType.Document) = False Then Return False

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex("売上記録")
        ' In the real exam the cleared range starts at row 61, not 63. Any non-empty cell in
        ' A61:D68 fails.
        If WorkDocument.GetCells(worksheetIndex, 61, SpreadsheetDocument.GetColumnNumberFromLetter("A"), 68, SpreadsheetDocument.GetColumnNumberFromLetter("D")).FirstOrDefault(Function(c) Not String.IsNullOrEmpty(WorkDocument.GetCellValue(c))) IsNot Nothing Then Return False

        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex("売上集計")
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex("売上集計")
        ' Only columns A and D are compared. B and C may differ from the answer.
        If IsSameString(worksheetIndex1, worksheetIndex2, 1, "A", 3, "A", SheetIndexType.Document) = False Then Return False
        If IsSameString(worksheetIndex1, worksheetIndex2, 1, "D", 6, "D", SheetIndexType.Document) = False Then Return False
        Return True
    End Function
End Class
