Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType

''' <summary>
''' Compares header values and row 80 totals with the answer sheet.
''' </summary>
Public Class Verifier2_09_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Is same values on A3:J4?
        If IsSameString(worksheetIndex1, worksheetIndex2, 3, "A", 4, "J", SheetIndexType.Document) = False Then Return False

        ' Is same value on C80?
        If IsSameString(worksheetIndex1, worksheetIndex2, 80, "C", SheetIndexType.Document) = False Then Return False

        ' Is same value on G80?
        If IsSameString(worksheetIndex1, worksheetIndex2, 80, "G", SheetIndexType.Document) = False Then Return False

        ' Is same value on H80?
        If IsSameString(worksheetIndex1, worksheetIndex2, 80, "H", SheetIndexType.Document) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' The real exam skips columns C and H in rows 3 to 4, so their values are not graded.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Is same values on A3:B4?
        If IsSameString(worksheetIndex1, worksheetIndex2, 3, "A", 4, "B", SheetIndexType.Document) = False Then Return False

        ' Is same values on D3:G4?
        If IsSameString(worksheetIndex1, worksheetIndex2, 3, "D", 4, "G", SheetIndexType.Document) = False Then Return False

        ' Is same values on I3:J4?
        If IsSameString(worksheetIndex1, worksheetIndex2, 3, "I", 4, "J", SheetIndexType.Document) = False Then Return False

        Return True
    End Function
End Class
