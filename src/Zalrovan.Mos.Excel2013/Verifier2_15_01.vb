Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType

Public Class Verifier2_15_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"

    Protected Overrides Function VerifyInner() As Boolean
        ' Is same value?
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        ' Compares A4:A57 one cell at a time. This overload takes only the work sheet index.
        For rowNum As Integer = 4 To 57
            If IsSameString(worksheetIndex1, rowNum, "A", SheetIndexType.Document) = False Then Return False
        Next

        Return True
    End Function
End Class
