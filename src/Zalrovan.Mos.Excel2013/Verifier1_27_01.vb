' Checks the number format of E2 and E3 on the second worksheet. VerifyInner accepts a cell whose
' style name equals the answer's, and otherwise requires the work cell's numbering format code to
' be "#,##0_ ". VerifyInnerMistake compares the cell formats of both documents in detail. It then
' requires E1, D2, F2 and E4, the cells around E2:E3, to keep the standard style.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel
Imports DocumentFormat.OpenXml.Spreadsheet

Public Class Verifier1_27_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 2
    ''' <summary>
    ''' The format code is compared exactly, including its trailing space.
    ''' </summary>
    Private Const NumberFormatCode As String = "#,##0_ "


    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        If WorkOfficeDocument.Worksheets.Count < 2 Then
            Return False
        End If

        Dim columnIndex As Integer = XLHelper.GetColumnNumberFromLetter("E")
        For row As Integer = 2 To 3
            Dim workStyleName As String = WorkOfficeDocument.Worksheet(SheetIndex).Cell(row, columnIndex).Style.Name
            Dim answerStyleName As String = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(row, columnIndex).Style.Name

            ' Equal style names pass without the format being examined; only a differing name
            ' leads to the format code check.
            If Not workStyleName.Equals(answerStyleName) Then
                Dim workFormat As CellFormat = WorkDocument.GetCellFormat(1, row, columnIndex)
                ' A work cell with no cell format cannot carry the expected code, so it fails.
                If workFormat Is Nothing Then
                    Return False
                End If
                Dim workNumberingFormat As NumberingFormat = WorkDocument.GetNumberingFormat(workFormat)
                If workNumberingFormat Is Nothing OrElse workNumberingFormat.FormatCode Is Nothing OrElse Not workNumberingFormat.FormatCode.HasValue OrElse Not NumberFormatCode.Equals(workNumberingFormat.FormatCode.Value) Then
                    Return False
                End If

            End If
        Next
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim columnIndex As Integer = XLHelper.GetColumnNumberFromLetter("E")
        For row As Integer = 2 To 3
            Dim workCellFormat As CellFormat = WorkDocument.GetCellFormat(1, row, columnIndex)
            Dim answerCellFormat As CellFormat = AnswerDocument.GetCellFormat(1, row, columnIndex)
            ' Cells with no cell format in either document count as the same.
            If workCellFormat Is Nothing AndAlso answerCellFormat Is Nothing Then
                Continue For
            End If
            If workCellFormat Is Nothing OrElse answerCellFormat Is Nothing Then
                Return False
            End If

            Dim workNumberFormat As NumberingFormat = WorkDocument.GetNumberingFormat(workCellFormat)
            Dim answerNumberFormat As NumberingFormat = AnswerDocument.GetNumberingFormat(answerCellFormat)
            ' When neither side has a custom numbering format, the built-in NumberFormatId values
            ' decide, and both being missing counts as a match.
            If workNumberFormat Is Nothing AndAlso answerNumberFormat Is Nothing Then
                If workCellFormat.NumberFormatId Is Nothing AndAlso answerCellFormat.NumberFormatId Is Nothing Then
                    Continue For
                End If
                If workCellFormat.NumberFormatId Is Nothing OrElse answerCellFormat.NumberFormatId Is Nothing Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(workCellFormat.NumberFormatId, answerCellFormat.NumberFormatId) Then
                    Return False
                End If
            Else
                ' When only one side has a custom format, the cell still passes if that side is
                ' the work cell and its code is the expected one; otherwise the format codes
                ' themselves must match.
                If workNumberFormat Is Nothing OrElse answerNumberFormat Is Nothing Then
                    If workNumberFormat IsNot Nothing AndAlso workNumberFormat.FormatCode IsNot Nothing AndAlso workNumberFormat.FormatCode.HasValue AndAlso NumberFormatCode.Equals(workNumberFormat.FormatCode.Value) Then
                        Continue For
                    End If
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(workNumberFormat.FormatCode, answerNumberFormat.FormatCode) Then
                    Return False
                End If
            End If
        Next
        ' These four cells lie above, left of, right of and below E2:E3, so formatting that spread
        ' beyond the target cells fails the check.
        If Not WorkDocument.IsStandardCellStyle(1, 1, "E") Then
            Return False
        End If
        If Not WorkDocument.IsStandardCellStyle(1, 2, "D") Then
            Return False
        End If
        If Not WorkDocument.IsStandardCellStyle(1, 2, "F") Then
            Return False
        End If
        If Not WorkDocument.IsStandardCellStyle(1, 4, "E") Then
            Return False
        End If

        Return True
    End Function

End Class
