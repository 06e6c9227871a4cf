' Compares displayed cell text between the work and answer workbooks on the sheet at SheetIndex.
' VerifyInner checks G3 and J3. VerifyInnerMistake checks the cells directly above and below them,
' rows 2 and 4 of G and J. VerifyRealInner passes F3 and I3 to the base IsSameString. Every check
' stops at the first mismatch.
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_04_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 1

    Protected Overrides Function VerifyInner() As Boolean
        Dim workColumn As String = "G"
        Dim workRow As Integer = 3

        If Not Me.IsSameCellValue(WorkOfficeDocument, AnswerOfficeDocument, SheetIndex, workRow, workColumn) Then
            Return False
        End If

        workColumn = "J"
        workRow = 3

        If Not Me.IsSameCellValue(WorkOfficeDocument, AnswerOfficeDocument, SheetIndex, workRow, workColumn) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Any change to rows 2 or 4 of column G or J makes this check fail.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim workColumn As String = "G"
        Dim workRow As Integer = 2

        If Not Me.IsSameCellValue(WorkOfficeDocument, AnswerOfficeDocument, SheetIndex, workRow, workColumn) Then
            Return False
        End If

        workColumn = "G"
        workRow = 4

        If Not Me.IsSameCellValue(WorkOfficeDocument, AnswerOfficeDocument, SheetIndex, workRow, workColumn) Then
            Return False
        End If

        workColumn = "J"
        workRow = 2

        If Not Me.IsSameCellValue(WorkOfficeDocument, AnswerOfficeDocument, SheetIndex, workRow, workColumn) Then
            Return False
        End If

        workColumn = "J"
        workRow = 4

        If Not Me.IsSameCellValue(WorkOfficeDocument, AnswerOfficeDocument, SheetIndex, workRow, workColumn) Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        'F3のテキストが用意通りに変わっていないか
        If Not IsSameString(SheetIndex, 3, "F", AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument) Then
            Return False
        End If

        'I3のテキストが用意通りに変わっていないか
        If Not IsSameString(SheetIndex, 3, "I", AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' arg0 is read as the worker's workbook and arg1 as the answer. Only GetText results are
    ''' compared, not formulas, and Equals compares them ordinally, so case and spacing must match
    ''' exactly.
    ''' </summary>
    Private Function IsSameCellValue(arg0 As XLWorkbook, arg1 As XLWorkbook, sheetIndex As Integer, row As Integer, column As String) As Boolean
        Dim workerString = arg0.Worksheet(sheetIndex).Cell(row, column).GetText
        Dim answerString = arg1.Worksheet(sheetIndex).Cell(row, column).GetText

        Return workerString.Equals(answerString)

    End Function
End Class
