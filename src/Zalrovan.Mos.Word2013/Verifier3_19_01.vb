' Grades a list task by finding the paragraphs that start the four labelled entries in both the
' candidate's document and the answer document, then comparing their numbering levels. VerifyInner
' requires each candidate paragraph it finds to use the same level text as the answer's first
' found paragraph. It also requires the same left, right and hanging indentation.
' VerifyInnerMistake then rejects the candidate when another body paragraph uses that same level
' text. Both methods rely on GetTargetParagraphs, which looks up each label on its own, so the
' lists they compare can be shorter than the label list.
Imports System.Collections.Generic
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Word2013 3-19-01の検定クラス
''' </summary>
Public Class Verifier3_19_01
    Inherits AbstractWordprocessingDocumentVerifier

    '3_19_01の検定対象文字列一覧
    Private Shared ReadOnly TargetTexts As List(Of String) = New List(Of String) From {"お届け先：", "お支払い方法：", "ご注文日：", "受注番号："}

    ''' <summary>
    ''' 対象の文字列の段落（一覧）が見つかるか、かつ対象段落のレベルに関してインデントが解答と同じかチェックする
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '対象の段落を取得
        Dim workTargetParagraphs As List(Of Paragraph) = GetTargetParagraphs(WorkDocument)
        '対象の段落のレベルを取得
        If workTargetParagraphs Is Nothing OrElse workTargetParagraphs.Count = 0 Then
            ' If none of the four labels is found, there is nothing to compare, so the check
            ' fails.
            Return False
        End If

        '解答の段落を取得
        Dim answerTargetParagraphs As List(Of Paragraph) = GetTargetParagraphs(AnswerDocument)
        'その中の一つ目の段落のレベルテキスト
        Dim answerTargetParagraph As Paragraph = answerTargetParagraphs(0)
        ' The answer's first found paragraph is the only reference, and each candidate paragraph
        ' is measured against its list level.
        Dim answerTargetParagraphLevel As Level = AnswerDocument.GetLevel(answerTargetParagraph)
        Dim answerParaPropsRunPropsOfLevelPreviousParagraphProperties As PreviousParagraphProperties = answerTargetParagraphLevel.Descendants(Of PreviousParagraphProperties)().FirstOrDefault()
        ' Indentation is read from the first paragraph-properties element inside the level
        ' definition, which is where a numbering level stores its paragraph indentation.
        Dim answerIndentation As Indentation = answerParaPropsRunPropsOfLevelPreviousParagraphProperties.Indentation

        For Each workTargetParagraph As Paragraph In workTargetParagraphs
            '対象の段落を取得
            Dim workTargetParagraphLevel As Level = WorkDocument.GetLevel(workTargetParagraph)
            ' Matching level text means the candidate paragraph shows the same number or bullet
            ' format as the answer's reference level.
            If Not IsSameVal_OpenXmlLeafElement(workTargetParagraphLevel.LevelText, answerTargetParagraphLevel.LevelText) Then
                Return False
            End If

            Dim workParaPropsRunPropsOfLevelPreviousParagraphProperties As PreviousParagraphProperties = workTargetParagraphLevel.Descendants(Of PreviousParagraphProperties)().FirstOrDefault()

            'インデント
            Dim workIndentation As Indentation = workParaPropsRunPropsOfLevelPreviousParagraphProperties.Indentation
            If workIndentation Is Nothing Then
                Return False
            End If
            ' Left, right and hanging indentation are compared one at a time, and the first
            ' mismatch ends the check. First-line indentation is not compared.
            If Not IsSameVal_OpenXmlSimpleType(workIndentation.Left, answerIndentation.Left) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(workIndentation.Right, answerIndentation.Right) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(workIndentation.Hanging, answerIndentation.Hanging) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' その他の段落の中に、対象段落と同じレベルがないかをチェックする
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        '対象の段落を取得
        Dim workTargetParagraphs As List(Of Paragraph) = GetTargetParagraphs(WorkDocument)
        '対象の段落のレベルを取得
        If workTargetParagraphs Is Nothing OrElse workTargetParagraphs.Count = 0 Then
            Return False
        End If

        'すべての段落
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.Body.Elements(Of Paragraph)()
        Dim insertNumbering As Numbering = CType(WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)

        '解答の段落を取得
        Dim answerTargetParagraphs As List(Of Paragraph) = GetTargetParagraphs(AnswerDocument)
        'その中の一つ目の段落のレベルテキスト
        Dim answerTargetParagraph As Paragraph = answerTargetParagraphs(0)
        Dim answerTargetParagraphLevel As Level = AnswerDocument.GetLevel(answerTargetParagraph)

        ' Only top-level body paragraphs are scanned, so paragraphs inside tables are not examined
        ' here.
        For Each paragraph As Paragraph In paragraphs
            '対象段落(以降)は次のチェックを行わない
            If workTargetParagraphs.Contains(paragraph) Then
                Continue For
            End If

            Dim workParagraphLevel As Level = WorkDocument.GetLevel(paragraph)
            ' A paragraph with no numbering level cannot clash with the answer's level, so it is
            ' skipped.
            If workParagraphLevel Is Nothing Then
                Continue For
            End If

            ' A non-target paragraph that shares the answer's level text means the format reached
            ' beyond the four entries, and that counts as the mistake.
            If IsSameVal_OpenXmlLeafElement(workParagraphLevel.LevelText, answerTargetParagraphLevel.LevelText) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 検定対象の段落一覧を取得
    ''' </summary>
    ''' <param name="document">対象のドキュメント</param>
    ''' <returns>検定対象の段落一覧</returns>
    Private Function GetTargetParagraphs(document As WordprocessingDocument) As List(Of Paragraph)
        Dim bodyParagraphs As IEnumerable(Of Paragraph) = document.Body.Elements(Of Paragraph)()

        Dim targetParagraphs As New List(Of Paragraph)
        For Each targetText As String In TargetTexts
            ' Each label is looked up on its own, and labels that are not found are skipped. The
            ' result keeps the label order but may leave out entries.
            Dim targetParagraph As Paragraph = document.GetParagraph(targetText, True, False, True)
            If Object.Equals(targetParagraph, Nothing) Then
                Continue For
            End If

            targetParagraphs.Add(targetParagraph)
        Next

        ' When no label is found, an empty list is returned rather than Nothing.
        Return targetParagraphs
    End Function
End Class
