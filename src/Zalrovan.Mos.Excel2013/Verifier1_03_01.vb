Imports Zalrovan.Mos.Core
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Public Class Verifier1_03_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' Compares the displayed text of D4:H17 on sheet 1, which is 5 columns by 14 rows, or
        ' 70 cells. The first mismatch fails.
        For c As Integer = XLHelper.GetColumnNumberFromLetter("D") To XLHelper.GetColumnNumberFromLetter("H")
            For r As Integer = 4 To 17
                ' Here Cell takes the column as a number, from GetColumnNumberFromLetter. The
                ' outer loop walks columns, so cells are compared column by column, top to bottom.
                Dim workValue = WorkOfficeDocument.Worksheet(1).Cell(r, c).GetText
                Dim answerValue = AnswerOfficeDocument.Worksheet(1).Cell(r, c).GetText
                If Not workValue.Equals(answerValue) Then
                    Return False
                End If
            Next
        Next
        ' Reached only after all 70 cells have matched.
        Return True
    End Function

    ''' <summary>
    ''' Checks the header cells D3, E3 and G3 one at a time. The first one that fails IsSameString
    ''' returns False, and F3 is not checked.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        'D3のテキストが用意通りに入力されているか
        If Not IsSameString(1, 3, "D", AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument) Then
            Return False
        End If
        'E3のテキストが用意通りに入力されているか
        If Not IsSameString(1, 3, "E", AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument) Then
            Return False
        End If
        'G3のテキストが用意通りに入力されているか
        If Not IsSameString(1, 3, "G", AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument) Then
            Return False
        End If

        ' Reached only when all three header checks pass.
        Return True
    End Function
End Class
