' Checks that cells F4 to F23 of the named sheet hold an IF formula that marks a score in E below
' the value in B27. The mistake check instead compares the text in F3 to F24 with the answer
' document. Both methods return False at the first failing row.
Imports Zalrovan.Mos.Core

''' <summary>
''' 判定クラス　大問5 4問目
''' </summary>
Public Class Verifier5_14_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Row 3 is left out of the formula check, though the mistake check below still compares
        ' its text.
        For row As Integer = 4 To 23

            Dim trueFormulas As New List(Of String)
            ' The doubled quotes yield literal quotes, so for row 4 the first entry is
            ' IF(E4<$B$27,"×",""). The four entries differ only in whether both the row and column
            ' of B27 or only its row are fixed, and in which side of the comparison it sits on.
            trueFormulas.Add(String.Format("IF({0},""×"","""")", String.Format("E{0}<$B$27", row)))
            trueFormulas.Add(String.Format("IF({0},""×"","""")", String.Format("E{0}<B$27", row)))
            trueFormulas.Add(String.Format("IF({0},""×"","""")", String.Format("$B$27>E{0}", row)))
            trueFormulas.Add(String.Format("IF({0},""×"","""")", String.Format("B$27>E{0}", row)))

            If Not Me.IsSameFormulaA1(workSheetIndex, row, "F", answerSheetIndex, trueFormulas) Then
                Return False
            End If

        Next

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        For row As Integer = 3 To 24
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, row, "F", AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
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
