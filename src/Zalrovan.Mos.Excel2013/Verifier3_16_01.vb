' Checks cell styles on the 請求書 sheet. VerifyInner compares F1's style with the answer workbook,
' VerifyInnerMistake requires the neighbouring cells E1, F2 and G1 to keep the standard style, and
' IsNeedMistakeCheckAtReal returns True.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Public Class Verifier3_16_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "請求書"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim ansSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Both sheets must exist before F1 is compared.
        If workSheetIndex = -1 OrElse ansSheetIndex = -1 Then Return False

        Dim columnNumber As Integer = GetColumnNumberFromLetter("F")

        'セル「F1」のセルのスタイルが[見出し1]であること
        If Not Me.IsSameCellStyle(workSheetIndex, 1, columnNumber, ansSheetIndex) Then Return False

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)

        '標準ではない
        If Not Me.WorkDocument.IsStandardCellStyle(workSheetIndex, 1, "E") Then Return False
        If Not Me.WorkDocument.IsStandardCellStyle(workSheetIndex, 2, "F") Then Return False
        If Not Me.WorkDocument.IsStandardCellStyle(workSheetIndex, 1, "G") Then Return False

        Return True
    End Function

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property
End Class
