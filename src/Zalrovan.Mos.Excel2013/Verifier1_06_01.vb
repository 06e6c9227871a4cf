' Checks column D of the sheet at SheetIndex: for rows 4 to 17, both the displayed text and the A1
' formula must equal the answer's. VerifyInnerMistake applies the same two-part check to D3, then
' requires the text in E3 to E17 to match. VerifyRealInner passes D4 to D17 to the base
' IsSameString.
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_06_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 1
    Private Const Column As String = "D"

    Protected Overrides Function VerifyInner() As Boolean
        For r As Integer = 4 To 17
            Dim wr = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).GetText()
            Dim ar = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).GetText()
            ' Text is compared before the formula, so a cell that shows the same text but holds a
            ' different formula still fails at the second test.
            If Not wr.Equals(ar) Then
                Return False
            End If
            Dim wf = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).FormulaA1
            Dim af = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).FormulaA1
            If Not wf.Equals(af) Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' ValidCheckMistake_2 runs only when D3 already matches.
        If Not ValidCheckMistake_1() Then
            Return False
        End If
        If Not ValidCheckMistake_2() Then
            Return False
        End If
        Return True
    End Function

    Private Function ValidCheckMistake_1() As Boolean
        Dim r As Integer = 3
        Dim wr = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).GetText()
        Dim ar = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).GetText()
        If Not wr.Equals(ar) Then
            Return False
        End If
        Dim wf = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).FormulaA1
        Dim af = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r, Column).FormulaA1
        If Not wf.Equals(af) Then
            Return False
        End If

        Return True
    End Function

    Private Function ValidCheckMistake_2() As Boolean
        ' Column E is addressed by number here rather than by letter, and the loop covers row 3 as
        ' well as the 4 to 17 range.
        Dim columnE As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("E")
        For r As Integer = 3 To 17
            Dim wh = WorkOfficeDocument.Worksheet(SheetIndex).Cell(r, columnE).GetText()
            Dim ah = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(r, columnE).GetText()
            If Not wh.Equals(ah) Then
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
