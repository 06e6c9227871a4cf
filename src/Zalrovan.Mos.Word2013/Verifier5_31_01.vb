' Checks that the paragraph found by the target text in the work document, and the paragraphs
' directly before and after it, carry the same paragraph-mark character formatting as the matching
' paragraphs in the answer document. For each offset, it goes from paragraph properties to
' paragraph-mark run properties to the colour element. When a level is missing on both sides, the
' offset is treated as matching and the loop moves on. When it is missing on only one side, the
' check fails. Italic is demanded from the work side only, and the colour's theme colour, tint and
' value must all equal the answer's.
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_31_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 移動元の記号段落を取得するための文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetText As String = "猫はもともと夜行性"

    Protected Overrides Function VerifyInner() As Boolean

        ' Nothing means the target text was not found in the work document, so the check fails at
        ' once.
        Dim targetParagraph As Paragraph = WorkDocument.GetParagraph(TargetText, True, True, True)

        If targetParagraph Is Nothing Then
            Return False
        End If

        Dim answerParagraph As Paragraph = AnswerDocument.GetParagraph(TargetText, True, True, True)

        ' Both positions are taken from the full paragraph lists so that neighbouring paragraphs
        ' can be reached by adding an offset.
        Dim targetIndex As Integer = WorkDocument.GetParagraphs().IndexOf(targetParagraph)
        Dim answerIndex As Integer = AnswerDocument.GetParagraphs().IndexOf(answerParagraph)

        ' i runs over -1, 0 and 1, so with targetIndex 5 and answerIndex 7 it pairs work
        ' paragraphs 4, 5 and 6 with answer paragraphs 6, 7 and 8.
        For i As Integer = -1 To 1

            Dim targetPragraph2 As Paragraph = WorkDocument.GetParagraphs().ElementAtOrDefault(targetIndex + i)
            Dim answerParagraph2 As Paragraph = AnswerDocument.GetParagraphs().ElementAtOrDefault(answerIndex + i)

            Dim targetParagraphProperty As ParagraphProperties = targetPragraph2.ParagraphProperties
            Dim answerParagraphProperty As ParagraphProperties = answerParagraph2.ParagraphProperties
            ' Absence on both sides counts as agreement, and every later check for this offset is
            ' skipped.
            If targetParagraphProperty Is Nothing AndAlso answerParagraphProperty Is Nothing Then
                Continue For
            ElseIf targetParagraphProperty Is Nothing OrElse answerParagraphProperty Is Nothing Then
                Return False
            End If

            Dim targetRunProperty As ParagraphMarkRunProperties = targetParagraphProperty.ParagraphMarkRunProperties
            Dim answerRunProperty As ParagraphMarkRunProperties = answerParagraphProperty.ParagraphMarkRunProperties
            If targetRunProperty Is Nothing AndAlso answerRunProperty Is Nothing Then
                Continue For
            ElseIf targetRunProperty Is Nothing OrElse answerRunProperty Is Nothing Then
                Return False
            End If

            ' イタリック
            If targetRunProperty.Elements(Of Italic)().Count() = 0 Then
                ' Only the work paragraph's mark must have italic; the answer's italic setting is
                ' never read.
                Return False
            End If

            ' 文字の色
            Dim t1 As Color = targetRunProperty.Elements(Of Color)().FirstOrDefault()
            Dim a1 As Color = answerRunProperty.Elements(Of Color)().FirstOrDefault()
            ' With no colour on either side, the theme colour, tint and value comparisons are
            ' skipped for this offset.
            If t1 Is Nothing AndAlso a1 Is Nothing Then
                Continue For
            ElseIf t1 Is Nothing OrElse a1 Is Nothing Then
                Return False
            End If

            ' Any mismatch among the three colour attributes fails the whole check; they are
            ' compared in order theme colour, tint, value.
            If Not IsSameVal_OpenXmlSimpleType(t1.ThemeColor, a1.ThemeColor) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(t1.ThemeTint, a1.ThemeTint) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(t1.Val, a1.Val) Then
                Return False
            End If

        Next

        ' Reached only when each of the three offsets either passed every comparison or was
        ' skipped as absent on both sides.
        Return True

    End Function

End Class
