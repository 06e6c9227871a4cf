' Compares displayed text in column E of the sheet at SheetIndex for rows 4 to 17 in VerifyInner.
' VerifyInnerMistake requires E50 and A3 through D3 to match the answer. VerifyRealInner passes D4
' to D17 to the base IsSameString.
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_07_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 1

    Protected Overrides Function VerifyInner() As Boolean
        'ExcelFormulaがGスタート部分

        For r As Integer = 4 To 17
            Dim workerValue = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r, "E").GetText()
            Dim answerValue = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r, "E").GetText()

            ' The comparison is ordinal, so a difference in case or spacing fails.
            If Not workerValue.Equals(answerValue) Then
                Return False
            End If

        Next
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        'ExcelFormulaがGスタート部分
        Dim column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("E")
        ' Row 50 lies well below the rows compared in VerifyInner, and its text must still match
        ' the answer exactly, whether empty or not.
        Dim r1 = 50
        Dim workerValue_noData = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r1, column).GetText()
        Dim answerValue_noData = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r1, column).GetText()


        If Not workerValue_noData.Equals(answerValue_noData) Then
            Return False
        End If

        Dim r2 = 3
        ' The column numbers for A and D bound the loop, so all four cells A3, B3, C3 and D3 are
        ' compared.
        For c As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("D")
            Dim workerValue_NG = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r2, c).GetText()
            Dim answerValue_NG = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r2, c).GetText()

            If Not workerValue_NG.Equals(answerValue_NG) Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        'D3のテキストが用意通りにDから移動していないか
        If Not IsSameString(SheetIndex, 4, "D", 17, "D", AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument) Then
            Return False
        End If

        Return True
    End Function

End Class
