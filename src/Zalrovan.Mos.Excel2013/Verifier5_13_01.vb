' Checks that each cell E3 to E23 of the named sheet holds a formula adding B and C of its own
' row, with either operand order accepted. The mistake check compares the text in E3 to E24 with
' the answer document instead. Each method stops with False at the first failing row.
Imports Zalrovan.Mos.Core

''' <summary>
''' 判定クラス　大問5 3問目
''' </summary>
Public Class Verifier5_13_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        For row As Integer = 3 To 23

            Dim trueFormulas As New List(Of String)
            ' For row 7 the two accepted texts are B7+C7 and C7+B7; both placeholders get the same
            ' row, so a formula that mixes rows is not in the list.
            trueFormulas.Add(String.Format("B{0}+C{1}", row, row))
            trueFormulas.Add(String.Format("C{0}+B{1}", row, row))

            If Not Me.IsSameFormulaA1(workSheetIndex, row, "E", answerSheetIndex, trueFormulas) Then
                Return False
            End If

        Next

        '* セル範囲「E3」〜「E23」の数式が正しく入力されていること

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' This loop reaches row 24, one row past the formula range checked above.
        For row As Integer = 3 To 24
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, row, "E", AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
                Return False
            End If
        Next

        Return True

    End Function

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
