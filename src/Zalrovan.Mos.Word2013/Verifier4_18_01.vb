' Checks that the six sub-item paragraphs sit at the same list level as in the answer document.
' VerifyInner looks each text up and compares its numPr level reference with the answer's, failing
' on a missing paragraph, missing numbering or a different level. VerifyInnerMistake works the
' other way round: every numbered paragraph at the answer's level must contain one of the target
' texts.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier4_18_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Shared ReadOnly TargetTexts As List(Of String) = New List(Of String) _
        (New String() {"コーヒー・紅茶", "ペットボトル飲料", "とん汁", "コーンスープ", "炊き込みごはん", "焼き菓子類"})

    ''' <summary>
    ''' 未入力時のチェック処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        For Each targetText As String In TargetTexts
            Dim prop As ParagraphProperties = WorkDocument.GetParagraphProperties(targetText, True)
            If prop Is Nothing Then
                Return False
            End If
            Dim numPro As NumberingProperties = prop.NumberingProperties
            If numPro Is Nothing Then
                Return False
            End If

            ' The answer document must contain each target text with numbering properties for this
            ' comparison.
            Dim answerProp As ParagraphProperties = AnswerDocument.GetParagraphProperties(targetText, True)
            Dim answerNumPro As NumberingProperties = answerProp.NumberingProperties

            Dim sameLevel As Boolean = IsSameVal_OpenXmlLeafElement( _
                numPro.NumberingLevelReference, answerNumPro.NumberingLevelReference)
            If Not sameLevel Then
                Return False
            End If
        Next
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' The level reference of the answer's first target text is the one every numbered work
        ' paragraph is tested against.
        Dim answerProp As ParagraphProperties = AnswerDocument.GetParagraphProperties(TargetTexts(0), True)
        Dim answerNumPro As NumberingProperties = answerProp.NumberingProperties

        'すべての段落を取得
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.Document.MainDocumentPart.Document.Descendants(Of Paragraph)()

        For Each paragraph As Paragraph In paragraphs

            'プロパティなし
            If paragraph.ParagraphProperties Is Nothing Then
                Continue For
            End If

            'ナンバリングなし
            If paragraph.ParagraphProperties.NumberingProperties Is Nothing Then
                Continue For
            End If

            '同じ設定か
            Dim numPro As NumberingProperties = paragraph.ParagraphProperties.NumberingProperties
            ' Numbered paragraphs at other levels are skipped, so only paragraphs at the answer's
            ' level matter.
            Dim sameLevel As Boolean = IsSameVal_OpenXmlLeafElement(numPro.NumberingLevelReference, answerNumPro.NumberingLevelReference)
            If Not sameLevel Then
                Continue For
            End If

            ' 対象テキストか
            Dim isMatch As Boolean = False
            ' This is a substring match: a paragraph at that level passes if its text contains any
            ' target text, and one that contains none returns False.
            For Each targetText As String In TargetTexts
                If paragraph.InnerText.Contains(targetText) Then
                    isMatch = True
                    Exit For
                End If
            Next
            If Not isMatch Then
                Return False
            End If

        Next

        'すべてのチェックが成功
        Return True
    End Function
End Class
