' Checks alignment and number formats on the 請求書 sheet. VerifyInner compares A9:A13 alignment with
' the answer, requires each cell of D9:F13 to use one of ExpectedNumberFormats, and requires B6 to
' match alignment and use one of ExpectedCurrencyFormats. VerifyInnerMistake checks cells just
' outside those areas.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier3_19_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "請求書"
    Private Const RangeFormat As String = "B{0}:C{0}"
    'チェック対象の数値書式、通貨様式
    Private ReadOnly ExpectedNumberFormats As New List(Of String)(New String() {"#,##0_);[Red]\(#,##0\)", "#,##0_);\(#,##0\)", "#,##0;[Red]#,##0", "#,##0_ ", "#,##0_ ;[Red]\-#,##0\ ", "#,##0;""△ ""#,##0", "#,##0;""▲ ""#,##0"})
    ''' <summary>
    ''' Three ¥ currency format codes, differing only in how negatives are shown, used for B6.
    ''' </summary>
    Private ReadOnly ExpectedCurrencyFormats As New List(Of String)(New String() {"""¥""#,##0_);\(""¥""#,##0\)", """¥""#,##0_);[Red]\(""¥""#,##0\)", """¥""#,##0;[Red]""¥""#,##0"})

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        '要件4 元のセルと同じ水平位置の配置であること
        Dim columnNumberA As Integer = GetColumnNumberFromLetter("A")
        For rowNumber As Integer = 9 To 13
            If Not Me.IsSameCellAlignment(workSheetIndex, rowNumber, columnNumberA, ansSheetIndex) Then Return False
        Next

        Dim columnNumberD As Integer = GetColumnNumberFromLetter("D")
        Dim columnNumberF As Integer = GetColumnNumberFromLetter("F")
        '要件5
        For columnNumber As Integer = columnNumberD To columnNumberF
            For rowNumber As Integer = 9 To 13
                If Not Me.IsSameCellStyle(workSheetIndex, rowNumber, columnNumber, Me.ExpectedNumberFormats) Then Return False
            Next
        Next

        'F4:F17 範囲が数値以外の値「税込」を除く数値書式
        Dim columnNumberF2 As Integer = GetColumnNumberFromLetter("F")
        For rowNumber As Integer = 4 To 17
            If Me.IsSameCellStyle(workSheetIndex, rowNumber, columnNumberF2, Me.ExpectedNumberFormats) Then
            End If
        Next

        '要件6 元のセルと同じ水平位置の配置
        Dim columnNumberB As Integer = GetColumnNumberFromLetter("B")
        ' B6 must pass both the alignment check and the currency format check below.
        If Not Me.IsSameCellAlignment(workSheetIndex, 6, columnNumberB, ansSheetIndex) Then Return False

        '要件7 「¥」付きの数値書式
        If Not Me.IsSameCellStyle(workSheetIndex, 6, columnNumberB, Me.ExpectedCurrencyFormats) Then Return False

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        '元のセルと同じ水平位置の配置ではない
        Dim columnNumberA As Integer = GetColumnNumberFromLetter("A")
        ' A14 and B9 lie just outside the checked areas, and their alignment is also compared with
        ' the answer.
        If Not Me.IsSameCellAlignment(workSheetIndex, 14, columnNumberA, ansSheetIndex) Then Return False

        Dim columnNumberB As Integer = GetColumnNumberFromLetter("B")
        If Not Me.IsSameCellAlignment(workSheetIndex, 9, columnNumberB, ansSheetIndex) Then Return False

        '標準の数値書式ではない
        If Not Me.WorkDocument.IsStandardCellStyle(workSheetIndex, 8, "D") Then Return False
        If Not Me.WorkDocument.IsStandardCellStyle(workSheetIndex, 14, "D") Then Return False

        '標準ではない通貨様式
        If Not Me.WorkDocument.IsStandardCellStyle(workSheetIndex, 9, "B") Then Return False
        If Not Me.WorkDocument.IsStandardCellStyle(workSheetIndex, 9, "G") Then Return False

        Return True
    End Function

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
