Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Page layout checks: sheet view, margins, no column breaks, page scale, and no print area.
''' </summary>
Public Class Verifier2_17_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"
    Private Const DefinedPrintAreaName As String = "_xlnm.Print_Area"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' Is same view layout values?
        If IsSameSheetViewValues(worksheetIndex1, SheetIndexType.Document) = False Then Return False

        ' Is same PageMargins values?
        If IsSamePageMargins(worksheetIndex1, SheetIndexType.Document) = False Then Return False

        ' Column breaks was removed?
        If WorkDocument.GetColumnBreaks(worksheetIndex1) IsNot Nothing Then Return False

        ' Is set valid scale?
        Dim worksheetPageSetup1 As PageSetup = Me.WorkDocument.GetPageSetup(worksheetIndex1)
        Dim worksheetPageSetup2 As PageSetup = Me.AnswerDocument.GetPageSetup(worksheetIndex1)

        ' Without a page setup there is no scale, so the check fails.
        If worksheetPageSetup1 Is Nothing Then Return False

        ' 拡大率
        If worksheetPageSetup1.Scale Is Nothing OrElse worksheetPageSetup1.Scale.HasValue = False Then Return False
        Dim permissibleScaleRange As UInt32 = 2
        ' The trainee scale must be set explicitly. An unset scale has already failed above, even
        ' where the answer leaves it unset.
        If IsSameVal_OpenXmlSimpleType(worksheetPageSetup2.Scale, worksheetPageSetup1.Scale, permissibleScaleRange) = False Then Return False

        '  remove print area
        Dim allDefinedNames As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.DefinedName) = WorkDocument.GetDefinedNames(worksheetIndex1)
        ' A Nothing result from GetDefinedNames is treated as having no print area.
        If allDefinedNames IsNot Nothing Then
            ' Any "_xlnm.Print_Area" name on the sheet fails, whatever range it covers.
            If allDefinedNames.FirstOrDefault(Function(dn) dn.Name IsNot Nothing AndAlso dn.Name.Value.Equals(DefinedPrintAreaName)) IsNot Nothing Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The real exam skips the sheet view and column break checks. Margins, scale and the print
    ''' area are graded the same way.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' Is same PageMargins values?
        If IsSamePageMargins(worksheetIndex1, SheetIndexType.Document) = False Then Return False

        ' Is set valid scale?
        Dim worksheetPageSetup1 As PageSetup = Me.WorkDocument.GetPageSetup(worksheetIndex1)
        Dim worksheetPageSetup2 As PageSetup = Me.AnswerDocument.GetPageSetup(worksheetIndex1)

        If worksheetPageSetup1 Is Nothing Then Return False

        ' 拡大率
        If worksheetPageSetup1.Scale Is Nothing OrElse worksheetPageSetup1.Scale.HasValue = False Then Return False
        Dim permissibleScaleRange As UInt32 = 2
        If IsSameVal_OpenXmlSimpleType(worksheetPageSetup2.Scale, worksheetPageSetup1.Scale, permissibleScaleRange) = False Then Return False

        '  remove print area
        Dim allDefinedNames As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.DefinedName) = WorkDocument.GetDefinedNames(worksheetIndex1)
        If allDefinedNames IsNot Nothing Then
            If allDefinedNames.FirstOrDefault(Function(dn) dn.Name IsNot Nothing AndAlso dn.Name.Value.Equals(DefinedPrintAreaName)) IsNot Nothing Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Mistake check: fit-to-page counts as a mistake, because the scale has to be set instead.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        If WorkDocument.IsFitToPage(worksheetIndex) = True Then
            Return False
        End If
        Return True
    End Function


End Class
