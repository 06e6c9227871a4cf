' Checks body text in two ways. VerifyInner trims both documents' text and requires the work text
' to contain the whole answer text and to begin with the same character. VerifyRealInner only
' requires the untrimmed work text to contain each of the four fixed fragments, in any order.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_28_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private ReadOnly Property MeanTexts() As List(Of String)
        Get
            ' The list is built on first access and reused afterwards.
            If _meanTexts Is Nothing Then
                _meanTexts = New List(Of String)
                _meanTexts.Add("日本では、")
                _meanTexts.Add("件の遺産がはじめて世界遺産に登録されました。その後は少しずつ増え続けています。")
                _meanTexts.Add("文化遺産")
                _meanTexts.Add("危機遺産リストに登録されると、国際的な協力を得て、修復のための財政的支援を申請することができます。")
            End If
            Return _meanTexts
        End Get
    End Property
    Private _meanTexts As List(Of String)

    Protected Overrides Function VerifyInner() As Boolean

        Dim workText As String = Me.GetText(Me.WorkDocument)
        Dim answerText As String = Me.GetText(Me.AnswerDocument)

        workText = StringUtility.TrimSpaceAndEndNewLine(workText)
        answerText = StringUtility.TrimSpaceAndEndNewLine(answerText)

        '回答が含まれているか
        If workText.Contains(answerText) = False Then
            Return False
        End If

        ' 先頭の文字が同じ
        If workText.Substring(0, 1).Equals(answerText.Substring(0, 1)) = False Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        Dim workText As String = Me.GetText(Me.WorkDocument)

        ' 回答が含まれているか
        For Each tex As String In Me.MeanTexts
            If workText.Contains(tex) = False Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
