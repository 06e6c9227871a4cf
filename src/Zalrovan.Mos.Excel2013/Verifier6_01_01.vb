' Compares cell text on the 優勝記録 sheet cell by cell through IsSameString, and each method stops at
' the first mismatch. VerifyInner covers rows 1 to 33 of columns B to G. VerifyRealInner covers
' rows 1 to 33 of columns C to E. VerifyInnerMistake covers the single cell at row 34, column Z.
Imports Zalrovan.Mos.Core

Public Class Verifier6_01_01
    Inherits AbstractSpreadsheetVerifier

    Const WorkSheetName As String = "優勝記録"

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean
        'タイトル
        For Row As Integer = 1 To 33
            ' Column letters are converted to numbers for the loop bounds, so the loop covers 6
            ' columns by 33 rows, which is 198 cells.
            For Col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("B") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
                If Not Me.IsSameString(WorkSheetName, Row, Col) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function


    Protected Overrides Function VerifyRealInner() As Boolean
        '得点データ
        For Row As Integer = 1 To 33
            ' This covers 3 columns by 33 rows, which is 99 cells, all inside the range
            ' VerifyInner already walks.
            For Col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("C") To SpreadsheetDocument.GetColumnNumberFromLetter("E")
                If Not Me.IsSameString(WorkSheetName, Row, Col) Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim r = 34
        Dim c = SpreadsheetDocument.GetColumnNumberFromLetter("Z")
        If Not Me.IsSameString(WorkSheetName, r, c) Then
            Return False
        End If

        Return True
    End Function


End Class
