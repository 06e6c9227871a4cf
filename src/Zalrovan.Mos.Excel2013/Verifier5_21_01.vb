' Compares cell borders and alignment on the target sheet against the answer workbook. VerifyInner
' checks borders over A3:G23 and A24:C25, and alignment over B3:G23, A24:C25 and A4:A23.
' VerifyInnerMistake checks the single cells A26 and D24, which sit just outside those blocks. The
' checks run in order and the first mismatch returns False.
Imports Zalrovan.Mos.Core

''' <summary>
''' セルの配置や罫線が正しく設定されていることを確認します。[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_21_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' The range overloads take the top row, left column, bottom row and right column, then the
        ' answer sheet index; here that is A3 to G23.
        If Not IsSameCellBorder(sheetIndex, 3, "A", 23, "G", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellBorder(sheetIndex, 24, "A", 25, "C", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellAlignment(sheetIndex, 3, "B", 23, "G", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellAlignment(sheetIndex, 24, "A", 25, "C", answerSheetIndex) Then
            Return False
        End If

        ' Column A alignment starts at row 4 and B3:G23 starts at column B, so A3's alignment is
        ' covered by neither range. A3's border is still covered by A3:G23.
        If Not IsSameCellAlignment(sheetIndex, 4, "A", 23, "A", answerSheetIndex) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 間違い探し処理
    ''' </summary>
    ''' <returns>実処理の結果がNGならTrue</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A26 lies directly below the A24:C25 block and D24 directly to the right of it. Both must
        ' match the answer in alignment and border.
        If Not IsSameCellAlignment(sheetIndex, 26, "A", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellBorder(sheetIndex, 26, "A", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellAlignment(sheetIndex, 24, "D", answerSheetIndex) Then
            Return False
        End If

        If Not IsSameCellBorder(sheetIndex, 24, "D", answerSheetIndex) Then
            Return False
        End If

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
