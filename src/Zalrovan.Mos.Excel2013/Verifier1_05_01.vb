' Compares A1-style formulas in column E of the sheet at SheetIndex between the work and answer
' workbooks: rows 4 to 17 for VerifyInner, and rows 1 to 3 plus row 18 for VerifyInnerMistake.
' VerifyRealInner passes column D, rows 4 to 17, to the base IsSameString.
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_05_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 1

    Protected Overrides Function VerifyInner() As Boolean
        'ExcelFormulaがGスタート部分
        Dim workColumn = "E"
        For r As Integer = 4 To 17
            If Not IsSameFormula(r, workColumn) Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        'ExcelFormulaがGスタート部分
        Dim workColumn = "E"
        For r As Integer = 1 To 3
            If Not IsSameFormula(r, workColumn) Then
                Return False
            End If
        Next

        ' Row 18 sits just below the range that VerifyInner checks.
        If Not IsSameFormula(18, "E") Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        'D3のテキストが用意通りにDから移動していないか
        If Not IsSameString(SheetIndex, 4, "D", 17, "D", AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' FormulaA1 strings are compared ordinally, so even a difference in spacing or letter case
    ''' fails the row.
    ''' </summary>
    Private Function IsSameFormula(row As Integer, columnLetter As String) As Boolean
        Dim workerString = WorkOfficeDocument.Worksheet(SheetIndex).Cell(row, columnLetter).FormulaA1
        Dim answerString = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(row, columnLetter).FormulaA1

        Return workerString.Equals(answerString)
    End Function

End Class
