' Compares the formulas in G4 to G23 of the named sheet with the answer document. The mistake
' check instead compares the text in G3 to G24. Each method stops with False at the first
' differing row.
Imports Zalrovan.Mos.Core

''' <summary>
''' 判定クラス　大問5 5問目
''' </summary>
Public Class Verifier5_15_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        For row As Integer = 4 To 23
            ' Nothing is passed in place of a list of accepted formula texts, unlike the
            ' neighbouring verifiers, which build such a list for each row.
            If Not Me.IsSameFormulaA1(workSheetIndex, row, "G", answerSheetIndex, Nothing) Then
                Return False
            End If
        Next

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' This range is one row wider at each end than the formula check, covering G3 and G24 as
        ' well.
        For row As Integer = 3 To 24
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, row, "G", AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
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
