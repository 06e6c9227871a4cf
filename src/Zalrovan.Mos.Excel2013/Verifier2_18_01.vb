Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier2_18_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"
    Private Const DefinedRowAddress As String = "売上記録!$3:$3"
    Private Const DefinedName As String = "_xlnm.Print_Titles"

    Protected Overrides Function VerifyInner() As Boolean
        ' Is set repeat row titles?
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        ' The name must be "_xlnm.Print_Titles", and its text must be exactly "売上記録!$3:$3". Both
        ' strings are compared case-sensitively, so any other form of the same range fails.
        Dim targetDefinedName As DefinedName = WorkDocument.GetDefinedNames(worksheetIndex1).FirstOrDefault(Function(n) n.Name.Value.Equals(DefinedName) AndAlso n.InnerText.Equals(DefinedRowAddress))
        If targetDefinedName Is Nothing Then Return False

        Return True
    End Function
End Class
