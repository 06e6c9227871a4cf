' Compares A1-style formulas in column F of the sheet at SheetIndex after deleting every space:
' rows 4 to 17 in VerifyInner, and rows 3 and 18 in VerifyInnerMistake.
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_08_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 1

    Protected Overrides Function VerifyInner() As Boolean
        Dim workColumn As String = "F"

        'ExcelFormulaがスペース含む、含まないで比較しているので意味がない関数

        For r As Integer = 4 To 17
            ' Space(1) removes only ordinary space characters. So =SUM( F4 ) and =SUM(F4) both
            ' become =SUM(F4) and match, while tabs or line breaks inside a formula are kept.
            Dim workerValue = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r, workColumn).FormulaA1.Replace(Space(1), String.Empty)
            Dim answerValue = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r, workColumn).FormulaA1.Replace(Space(1), String.Empty)

            ' The first row that differs ends the check.
            If Not workerValue.Equals(answerValue) Then
                Return False
            End If

        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        'ExcelFormulaがスペース含む、含まないで比較しているので意味がない関数
        Dim workColumn = SpreadsheetDocument.GetColumnNumberFromLetter("F")
        Dim workRow = 3

        Dim workerValue = WorkOfficeDocument.Worksheet(SheetIndex).Cell(workRow, workColumn).FormulaA1.Replace(Space(1), String.Empty)
        Dim answerValue = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(workRow, workColumn).FormulaA1.Replace(Space(1), String.Empty)

        If Not workerValue.Equals(answerValue) Then
            Return False
        End If

        ' workColumn keeps its value, so this second comparison reads F18.
        workRow = 18

        workerValue = WorkOfficeDocument.Worksheet(SheetIndex).Cell(workRow, workColumn).FormulaA1.Replace(Space(1), String.Empty)
        answerValue = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(workRow, workColumn).FormulaA1.Replace(Space(1), String.Empty)

        If Not workerValue.Equals(answerValue) Then
            Return False
        End If

        Return True
    End Function

End Class
