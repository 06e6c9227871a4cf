' Checks that a fixed phrase in one paragraph carries a highlight colour. The paragraph at
' TargetIndex of the work document is taken and its direct runs are searched for one whose only
' Text element equals TargetText. That run's RunProperties must hold a Highlight whose value is
' Green. Any missing step returns False.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports OpenXml = DocumentFormat.OpenXml


''' <summary>
''' 4_11_01: 指定した文章の蛍光ペンを設定する
''' </summary>
Public Class Verifier4_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetIndex As Integer = 5
    Private Const TargetText As String = "○月○日までに"
    Private Const TargetColorName As String = "green"

    Protected Overrides Function VerifyInner() As Boolean

        ' TargetIndex is zero-based, so index 5 is the sixth paragraph; a document with 5 or fewer
        ' paragraphs has no such entry and fails at once.
        If Me.WorkDocument.Paragraphs.Count <= TargetIndex Then
            Return False
        End If

        ' 対象の段落を取得する
        Dim paragraph As OpenXml.Wordprocessing.Paragraph = Me.WorkDocument.Paragraphs(TargetIndex).Source

        ' 対象の段落のRun要素を取得する
        ' 効果の一貫性チェックに利用する
        Dim runs As IEnumerable(Of OpenXml.Wordprocessing.Run) = paragraph.Elements(Of OpenXml.Wordprocessing.Run)()

        ' ○月○日までに と1つのTextを持つRun要素を取得する
        Dim run As OpenXml.Wordprocessing.Run = (From r As OpenXml.Wordprocessing.Run In runs
                               Where r.Elements(Of OpenXml.Wordprocessing.Text)().Count() = 1 _
                               AndAlso TargetText.Equals(r.Elements(Of OpenXml.Wordprocessing.Text)().FirstOrDefault().Text)).FirstOrDefault()

        ' The match needs a run whose single Text is exactly the phrase, so a phrase split over
        ' several runs, or a run holding extra text, yields no run here.
        If run Is Nothing Then
            Return False
        End If

        If run.RunProperties Is Nothing Then
            Return False
        End If

        Dim highlight As OpenXml.Wordprocessing.Highlight = run.RunProperties.Highlight

        If highlight Is Nothing Then
            Return False
        End If

        ' Only Green passes; any other highlight value, such as yellow, returns False.
        If Not highlight.Val.Value = OpenXml.Wordprocessing.HighlightColorValues.Green Then
            Return False
        End If

        Return True

    End Function

End Class
