' Compares the line spacing of the heading 1 style between the work and answer documents. The work
' style and its spacing element must exist and carry a Line value. Line and LineRule must then
' each match the answer's values, so equal numbers under different rules, such as auto versus
' exact, still fail.
Imports Zalrovan.Mos.Core.WordprocessingDocument

''' <summary>
''' 4_06_01 行間
''' </summary>
Public Class Verifier4_06_01
    Inherits Core.AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim targetStyleName As String = "heading 1"

        Dim workStyle = WorkDocument.GetStyleByName(targetStyleName)

        If workStyle Is Nothing Then
            Return False
        End If

        Dim answerStyle = AnswerDocument.GetStyleByName(targetStyleName)

        Dim workSpacing = WorkDocument.GetSpacingBetweenLines(workStyle)
        If workSpacing Is Nothing Then
            Return False
        End If

        Dim answerSpacing = AnswerDocument.GetSpacingBetweenLines(answerStyle)

        If workSpacing.Line Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workSpacing.Line, answerSpacing.Line) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workSpacing.LineRule, answerSpacing.LineRule) Then
            Return False
        End If

        Return True
    End Function
End Class
