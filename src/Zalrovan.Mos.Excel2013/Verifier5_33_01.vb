' Compares the formulas in column K of the target sheet with the answer document, with the sheet
' found by name in each. VerifyInner checks rows 4 to 8. VerifyInnerMistake checks only rows 3 and
' 9, just outside that range.
Imports Zalrovan.Mos.Core

''' <summary>
''' 5-33の検証を行います
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_33_01
    Inherits AbstractSpreadsheetVerifier

    '対象のシート名
    Const TargetSheetName As String = "研修受講対象者"

    ''' <inheritdoc/>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        ' K4:K8 数式
        For i = 4 To 8
            ' Each row is compared by A1 address, and the first differing formula ends the check
            ' with False.
            If Not Me.IsSameFormulaA1(workIndex, i, "K", answerIndex, Nothing) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <inheritdoc/>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        ' The sheet indexes are looked up again here because this method does not share state with
        ' VerifyInner.
        Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)

        ' K3 数式
        If Not Me.IsSameFormulaA1(workIndex, 3, "K", answerIndex, Nothing) Then
            Return False
        End If
        ' K9 数式
        If Not Me.IsSameFormulaA1(workIndex, 9, "K", answerIndex, Nothing) Then
            Return False
        End If

        Return True
    End Function
End Class
