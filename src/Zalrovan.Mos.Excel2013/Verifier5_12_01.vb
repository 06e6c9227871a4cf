' Checks that columns A to H of the named sheet have the same width in the work document as in the
' answer document, returning False at the first column that differs.
Imports Zalrovan.Mos.Core

''' <summary>
''' 判定クラス　大問5 2問目
''' </summary>
Public Class Verifier5_12_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '* 列「A」〜「H」の幅があっていること
        For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("H")
            ' The same 0.25 argument is passed for all eight columns.
            If Not Me.IsSameColumnWidth(workSheetIndex, answerSheetIndex, column, 0.25) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
