' Checks the space before the Title style. The style is found by name in both documents and their
' spacing is read through GetSpacingBetweenLines. Only the Before value is compared: both unset
' counts as correct, one unset counts as wrong, and otherwise the two values must be equal.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' タスク5-7-1 検証処理
''' </summary>
Public Class Verifier5_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        Dim workStyle As Style = WorkDocument.GetStyleByName("Title")
        If workStyle Is Nothing Then
            Return False
        End If

        Dim answerStyle As Style = AnswerDocument.GetStyleByName("Title")
        ' Missing spacing on the work side fails immediately; the answer's spacing is fetched only
        ' after that.
        Dim workSBL As SpacingBetweenLines = WorkDocument.GetSpacingBetweenLines(workStyle)
        If workSBL Is Nothing Then
            Return False
        Else
            Dim answerSBL As SpacingBetweenLines = AnswerDocument.GetSpacingBetweenLines(answerStyle)
            ' Both sides having no Before value, for example after a reset to the default, counts
            ' as a match.
            If workSBL.Before Is Nothing AndAlso answerSBL.Before Is Nothing Then
                Return True
            ElseIf workSBL.Before Is Nothing OrElse answerSBL.Before Is Nothing Then
                Return False
            Else
                Return workSBL.Before.Value.Equals(answerSBL.Before.Value)
            End If
        End If
    End Function

End Class
