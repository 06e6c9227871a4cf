' Checks merged cells on the 請求書 sheet. VerifyInner requires B:C to be merged on each of rows 8 to
' 13, with B and C alignment matching the answer. VerifyInnerMistake requires rows 7 and 14 to be
' unmerged, so the merge must not spill past that block.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier3_18_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "請求書"
    ''' <summary>
    ''' {0} is filled with a row number, so 8 gives "B8:C8".
    ''' </summary>
    Private Const RangeFormat As String = "B{0}:C{0}"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim columnNumberB As Integer = GetColumnNumberFromLetter("B")
        Dim columnNumberC As Integer = GetColumnNumberFromLetter("C")

        '要件4 範囲がセルが結合されている
        '要件6, 7 元のセルと同じ水平位置の配置
        For rowNumber As Integer = 8 To 13
            ' Each row is looked up as its own two-cell range, such as B8:C8 for row 8, and a
            ' missing merge returns False before alignment is compared.
            If Me.WorkDocument.GetMergeCell(workSheetIndex, String.Format(RangeFormat, rowNumber)) Is Nothing Then Return False

            If Not Me.IsSameCellAlignment(workSheetIndex, rowNumber, columnNumberB, ansSheetIndex) Then Return False
            If Not Me.IsSameCellAlignment(workSheetIndex, rowNumber, columnNumberC, ansSheetIndex) Then Return False
        Next

        Return True
    End Function


    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)

        'セルは結合していない
        If Me.WorkDocument.GetMergeCell(workSheetIndex, String.Format(RangeFormat, 7)) IsNot Nothing Then Return False
        If Me.WorkDocument.GetMergeCell(workSheetIndex, String.Format(RangeFormat, 14)) IsNot Nothing Then Return False

        Return True
    End Function

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
