Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType

Public Class Verifier2_07_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex("売上記録")
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex("売上記録")
        ' Only cell S4 is graded. The work and answer sheets are each looked up by name in their
        ' own workbook.
        If IsSameString(worksheetIndex1, worksheetIndex2, 4, "S", SheetIndexType.Document) = False Then Return False

        Return True
    End Function
End Class
