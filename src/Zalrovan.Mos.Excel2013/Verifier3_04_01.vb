' Compares cell data types and header text on the 商品一覧 sheet against the answer workbook.
' VerifyInner walks rows 5 to 44 and checks column F, then G through H, for each row, stopping at
' the first mismatch. VerifyInnerMistake compares strings in columns F through H on rows 4, 5, 7
' and 44.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier3_04_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "商品一覧"

    Protected Overrides Function VerifyInner() As Boolean

        ' Letters are turned into column numbers so the ranges can be iterated numerically; F plus
        ' G..H together cover all three columns of each row.
        Dim columnNumberF As Integer = GetColumnNumberFromLetter("F")
        For rowNumber As Integer = 5 To 44
            If Not Me.IsSameCellDataType(TargetSheetName, rowNumber, columnNumberF) Then Return False

            ' G and H are recomputed on every row, but their values do not change between
            ' iterations.
            Dim columnNumberG As Integer = GetColumnNumberFromLetter("G")
            Dim columnNumberH As Integer = GetColumnNumberFromLetter("H")
            For columnNumber As Integer = columnNumberG To columnNumberH
                If Not Me.IsSameCellDataType(TargetSheetName, rowNumber, columnNumber) Then Return False
            Next

        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim columnNumberF As Integer = GetColumnNumberFromLetter("F")
        Dim columnNumberH As Integer = GetColumnNumberFromLetter("H")
        ' F..H is three columns, each checked on four rows, so at most twelve string comparisons
        ' run.
        For columnNumber As Integer = columnNumberF To columnNumberH
            If Not Me.IsSameString(TargetSheetName, 4, columnNumber) Then Return False
            If Not Me.IsSameString(TargetSheetName, 5, columnNumber) Then Return False
            If Not Me.IsSameString(TargetSheetName, 7, columnNumber) Then Return False
            If Not Me.IsSameString(TargetSheetName, 44, columnNumber) Then Return False
        Next

        Return True
    End Function

End Class
