Imports System.Text.RegularExpressions
Imports Zalrovan.Mos.Core

Public Class Verifier2_12_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録"

    Protected Overrides Function VerifyInner() As Boolean
        ' The +1 turns the GetSheetIndex result into the position that Worksheet() takes.
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName) + 1
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName) + 1
        Dim colNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("H")

        ' Is same formula?
        For rowNum As Integer = 4 To 60
            ' Spaces are removed so that "F4 * G4" and "F4*G4" compare equal.
            Dim formulaTaget As String = WorkOfficeDocument.Worksheet(worksheetIndex1).Cell(rowNum, colNo).FormulaA1.Replace(Space(1), String.Empty)
            Dim formulaAnswar As String = AnswerOfficeDocument.Worksheet(worksheetIndex2).Cell(rowNum, colNo).FormulaA1.Replace(Space(1), String.Empty)

            ' Passes if the answer matches the trainee formula as written or with its two factors
            ' swapped. For example, a trainee "G4*F4" matches an answer "F4*G4".
            If formulaAnswar.Equals(formulaTaget) = False AndAlso formulaAnswar.Equals(ReverseFormula(formulaTaget)) = False Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Mistake check: H61 must be empty. A value left in the total row counts as a mistake.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim worksheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        If String.IsNullOrEmpty(WorkDocument.GetCellValue(worksheetIndex, 61, "H")) = False Then
            Return False
        End If
        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName) + 1
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName) + 1
        Dim colNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("H")

        ' Is same formula?
        For rowNum As Integer = 4 To 57
            Dim formulaTaget As String = WorkOfficeDocument.Worksheet(worksheetIndex1).Cell(rowNum, colNo).FormulaA1.Replace(Space(1), String.Empty)
            Dim formulaAnswar As String = AnswerOfficeDocument.Worksheet(worksheetIndex2).Cell(rowNum, colNo).FormulaA1.Replace(Space(1), String.Empty)

            If formulaAnswar.Equals(formulaTaget) = False AndAlso formulaAnswar.Equals(ReverseFormula(formulaTaget)) = False Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Swaps the operands of a single multiplication, e.g. "F4*G4" becomes "G4*F4". Anything else
    ''' is returned unchanged.
    ''' </summary>
    Private Function ReverseFormula(ByVal formula As String) As String
        ' Needs at least one reference-times-reference pair somewhere in the formula.
        If Regex.IsMatch(formula, "[a-zA-Z]+[\d]+\*[a-zA-Z]+[\d]+") = False Then Return formula

        Dim arySource As IEnumerable(Of String) = Split(formula, "*").Reverse

        ' Two or more "*" signs give three or more parts, e.g. "F4*G4*2", and the formula is left
        ' as it is.
        If arySource.Count <> 2 Then Return formula
        Return String.Format("{0}*{1}", arySource(0), arySource(1))
    End Function
End Class
