' Checks the formula in E3 of sheet index 2. VerifyInner compares it with the answer's E3 after
' removing spaces. VerifyRealInner compares it with the fixed text MAX(年間売上金額).
Imports Zalrovan.Mos.Core

Public Class Verifier1_26_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 2
    Private Const ColumnLetter As String = "E"
    Private Const Row As Integer = 3

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' Fewer than two worksheets fails the check before any cell is read.
        If WorkOfficeDocument.Worksheets.Count < 2 Then
            Return False
        End If

        Dim workVal As String
        Dim answerVal As String

        workVal = WorkOfficeDocument.Worksheet(SheetIndex).Cell(Row, ColumnLetter).FormulaA1.Replace(Space(1), String.Empty)
        answerVal = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(Row, ColumnLetter).FormulaA1.Replace(Space(1), String.Empty)

        If Not workVal.Equals(answerVal) Then
            Return False
        End If

        Return True
    End Function


    Protected Overrides Function VerifyRealInner() As Boolean
        Dim workVal As String
        workVal = WorkOfficeDocument.Worksheet(SheetIndex).Cell(Row, ColumnLetter).FormulaA1
        workVal = workVal.Replace(Space(1), String.Empty)
        ' After spaces are removed, Trim drops other edge whitespace and ToUpper raises the case,
        ' so " max( 年間売上金額 ) " ends up as the expected text.
        workVal = workVal.Trim()
        workVal = workVal.ToUpper()
        Return "MAX(年間売上金額)".Equals(workVal)
    End Function

End Class
