' Checks the task 5-3-1 answer in two stages: the heading style of the three target paragraphs,
' and then that heading 1 is not used anywhere else. VerifyInner compares, text by text, the style
' name that WorkDocument and AnswerDocument report for each target paragraph. VerifyInnerMistake
' reads the work document's XML directly. It rejects heading 1 on any other paragraph, and it
' rejects runs that carry a character style whose name matches the heading 1 pattern.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' タスク5-3-1 検証処理
''' </summary>
Public Class Verifier5_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetStyleName As String = "heading 1"
    ''' <summary>
    ''' A Like pattern, where the trailing * matches any suffix, so both "見出し 1" and names such as
    ''' "見出し 1 (文字)" or "見出し 10" are caught.
    ''' </summary>
    Private Const TargetStyleNameJa As String = "見出し 1*"
    ''' <summary>
    ''' These paragraph texts are the only ones allowed to carry heading 1; they drive both
    ''' verification methods.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As New List(Of String)({"猫の種類", "猫の習性", "猫の身体"})

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        For Each targetText As String In TargetTexts
            Dim workStyleName As String = WorkDocument.GetStyleName(targetText, False)
            Dim ansStyleName As String = AnswerDocument.GetStyleName(targetText, False)
            ' The first text whose style name differs from the answer's ends the check with False;
            ' all three must match to return True.
            If Not workStyleName.Equals(ansStyleName) Then Return False

        Next
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        '******************************************************
        '対象のスタイルが設定されている段落が同じかを確認
        '******************************************************
        ' 対象の段落スタイル（見出し1）を取得
        Dim targetParagraphStyle As Style = WorkDocument.GetStyleByName(TargetStyleName)
        ' 対象の段落スタイル（見出し1）を適用している段落
        Dim Paragraphs = From p In WorkDocument.Document.MainDocumentPart.Document.Descendants(Of ParagraphProperties)()
                         Where p.ParagraphStyleId IsNot Nothing AndAlso p.ParagraphStyleId.Val IsNot Nothing _
                            AndAlso p.ParagraphStyleId.Val.Value = targetParagraphStyle.StyleId.Value

        '*****************************************************************************************
        '   見出し1を適用している段落をひとつずつ検証
        '*****************************************************************************************
        ' 見出し1を適用している段落の文字列が対象の文字列であること
        For Each p As ParagraphProperties In Paragraphs
            ' The parent of the paragraph properties is the paragraph. Its InnerText joins all of
            ' its runs, so the text must equal a target exactly, and "猫の種類 " with a trailing space
            ' fails.
            Dim paragraphElem As OpenXmlElement = p.Parent
            ' 対象の文字列以外の段落に見出し1が適用されていれば、誤答として判定
            If TargetTexts.Contains(paragraphElem.InnerText) = False Then
                Return False
            End If
        Next

        '*****************************************************************************************
        '   見出し1の文字スタイルを適用している文字列がないことを確認
        '*****************************************************************************************
        Dim targetStyles = From s In WorkDocument.Document.MainDocumentPart.StyleDefinitionsPart.Styles.Elements(Of Style)()
                           Where s.StyleName.Val.Value Like TargetStyleNameJa
        ' Every style whose name matches the pattern is checked in turn. A run anywhere in the
        ' main document part that references one of them as its run style makes the answer wrong.
        For Each targetStyle As Style In targetStyles
            Dim runs = From r In WorkDocument.Document.MainDocumentPart.Document.Descendants(Of RunProperties)()
                       Where r.RunStyle IsNot Nothing AndAlso r.RunStyle.Val IsNot Nothing _
                          AndAlso r.RunStyle.Val.Value = targetStyle.StyleId.Value
            If 0 < runs.Count Then
                Return False
            End If
        Next

        '*********************
        '以下、結果が正となる。
        '*********************
        Return True
    End Function

End Class
