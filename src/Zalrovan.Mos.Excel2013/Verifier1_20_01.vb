' Compares the formulas in column B of sheet index 2 between the work and answer documents.
' VerifyInner checks rows 4 to 10, and VerifyInnerMistake checks row 11 alone. Both strip every
' space before comparing, so only the formula's spacing may differ.
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_20_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 2

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim valueColumnIndex As Integer = XLHelper.GetColumnNumberFromLetter("B")
        ' Fewer than two worksheets fails the check before any cell is read.
        If WorkOfficeDocument.Worksheets.Count < SheetIndex Then
            Return False
        End If
        Dim workSheet As IXLWorksheet = WorkOfficeDocument.Worksheet(SheetIndex)
        For row As Integer = 4 To 10
            ' Removing spaces makes "SUM( B4 , B5 )" and "SUM(B4,B5)" compare equal, while letter
            ' case still counts.
            Dim workVal As String = WorkOfficeDocument.Worksheet(SheetIndex).Cell(row, valueColumnIndex).FormulaA1.Replace(Space(1), String.Empty)
            Dim answerVal As String = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(row, valueColumnIndex).FormulaA1.Replace(Space(1), String.Empty)
            If Not workVal.Equals(answerVal) Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim valueColumnIndex As Integer = XLHelper.GetColumnNumberFromLetter("B")
        Dim row As Integer = 11

        Dim workVal As String = WorkOfficeDocument.Worksheet(SheetIndex).Cell(row, valueColumnIndex).FormulaA1.Replace(Space(1), String.Empty)
        Dim answerVal As String = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(row, valueColumnIndex).FormulaA1.Replace(Space(1), String.Empty)
        If Not workVal.Equals(answerVal) Then
            Return False
        End If

        Return True
    End Function

End Class
