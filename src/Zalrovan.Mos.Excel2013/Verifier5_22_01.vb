' Compares cell fills and header font colours on the target sheet with the answer workbook.
' VerifyInner checks the fill of A3:G3 and of three single cells around it: A2 above, A4 below and
' H3 to the right. VerifyInnerMistake checks the font colour of each cell in A3:G3. The first
' mismatch returns False.
Imports Zalrovan.Mos.Core

''' <summary>
''' セルと文字列に色がつけられていることを確認します。[PartialCheckConsideringParentElement] [Check:-][MIS:+]
''' </summary>
Public Class Verifier5_22_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Covers row 3 from column A to column G, given as the top-left corner and then the
        ' bottom-right corner.
        If Not IsSameCellFill(sheetIndex, 3, "A", 3, "G", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellFill(sheetIndex, 2, "A", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellFill(sheetIndex, 4, "A", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellFill(sheetIndex, 3, "H", answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 間違い探し処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Columns are walked by number from A to G while row 3 stays fixed, and the numeric-column
        ' overload of IsSameCellFontColor is used, covering A3 through G3.
        For i = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
            If Not IsSameCellFontColor(sheetIndex, 3, i, answerSheetIndex) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 間違い探しを行う必要がある場合にTrue
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property
End Class
