' Checks a numbered-list exercise by comparing list levels in the work document with those in the
' answer document. Target paragraphs are found by their text in GetTargetParagraphs, and GetLevel
' follows each paragraph's numbering id through the numbering part to the level definition it
' uses. Verify requires every found work target to match the level of the first answer target in
' level text, numbering format and indentation. VerifyInnerMistake instead examines the body
' paragraphs that are not targets.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier4_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Paragraph texts used by VerifyInner and VerifyInnerMistake; a text with no matching
    ''' paragraph is skipped, not failed.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As List(Of String) = New List(Of String) _
        (New String() {"ドリンク類", "コーヒー・紅茶", "ペットボトル飲料", "温かい汁もの", "とん汁", "コーンスープ", "フード類", _
                       "炊き込みごはん", "焼き菓子類"})

    ''' <summary>
    ''' Shorter list used by VerifyRealInner, holding only the three top headings that also appear
    ''' in TargetTexts.
    ''' </summary>
    Private Shared ReadOnly TargetRealTexts As List(Of String) = New List(Of String) _
        (New String() {"ドリンク類", "温かい汁もの", "フード類"})

    ''' <summary>
    ''' 未入力時のチェック処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Return Verify(TargetTexts)
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim targetParagraphs As List(Of Paragraph) = GetTargetParagraphs(WorkDocument, TargetTexts)
        If targetParagraphs Is Nothing OrElse targetParagraphs.Count = 0 Then
            Return False
        End If

        '対象段落以外の段落レベルが異なることをチェック
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.Body.Elements(Of Paragraph)()
        Dim numbering As Numbering = CType(WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)

        Dim answerTargetParagraphs As List(Of Paragraph) = GetTargetParagraphs(AnswerDocument, TargetTexts)
        ' Index 0 is the first target text, in list order, that the answer contains, and its level
        ' is the reference for the loop; an answer holding none of the texts throws here.
        Dim answerTargetParagraph As Paragraph = answerTargetParagraphs(0)
        Dim answerLevel As Level = GetLevel(AnswerDocument, answerTargetParagraph)

        ' Every body-level paragraph other than the targets is examined, and paragraphs without a
        ' resolvable numbering level are ignored.
        For Each paragraph As Paragraph In paragraphs
            If targetParagraphs.Contains(paragraph) Then
                Continue For
            End If
            Dim level As Level = GetLevel(WorkDocument, paragraph)
            If level Is Nothing Then
                Continue For
            End If
            ' A non-target paragraph that shares the answer's level text fails the check, and so
            ' does one at a different level index; for example, a numbered paragraph at index 0
            ' against an answer level at index 1 returns False.
            If IsSameVal_OpenXmlLeafElement(level.LevelText, answerLevel.LevelText) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(level.LevelIndex, answerLevel.LevelIndex) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 実用時のチェック処理
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Return Verify(TargetRealTexts)
    End Function

    Private Function Verify(ByVal targetTexts As List(Of String)) As Boolean
        '対象段落を取得
        Dim targetParagraphs As List(Of Paragraph) = GetTargetParagraphs(WorkDocument, targetTexts)
        If targetParagraphs Is Nothing OrElse targetParagraphs.Count = 0 Then
            ' 対象が存在しない場合
            Return False
        End If

        'アンサードキュメントの段落インデント
        Dim numbering As Numbering = CType(WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)
        ' The reference level comes from the first target found in the answer; its format and the
        ' indentation in its paragraph properties are read once here and reused for every work
        ' paragraph.
        Dim answerTargetParagraphs As List(Of Paragraph) = GetTargetParagraphs(AnswerDocument, targetTexts)
        Dim answerTargetParagraph As Paragraph = answerTargetParagraphs(0)
        Dim answerLevel As Level = AnswerDocument.GetLevel(answerTargetParagraph)
        Dim answerNumberingFormat As NumberingFormat = answerLevel.NumberingFormat
        Dim answerPreviousParagraphProperty As PreviousParagraphProperties = answerLevel.Descendants(Of PreviousParagraphProperties)().FirstOrDefault()
        Dim answerIndentation As Indentation = answerPreviousParagraphProperty.Indentation

        ' Checking stops at the first mismatch, and only targets actually present in the work
        ' document are checked, so with three texts and two found, just those two are compared.
        For Each targetParagraph As Paragraph In targetParagraphs
            '対象段落の段落レベル
            Dim level As Level = WorkDocument.GetLevel(targetParagraph)
            If Not IsSameVal_OpenXmlLeafElement(level.LevelText, answerLevel.LevelText) Then
                ' 段落テキストが異なる場合
                Return False
            End If
            ' 段落ナンバリング形式が正しくない場合
            Dim isSame As Boolean = IsSameVal_OpenXmlLeafElement(level.NumberingFormat, answerNumberingFormat)
            If Not isSame Then
                ' 段落ナンバーが異なる場合
                Return False
            End If
            '段落インデントが正しくない場合
            Dim paragrahpProperty As PreviousParagraphProperties = level.Descendants(Of PreviousParagraphProperties)().FirstOrDefault()
            ' The level's own paragraph properties carry the indentation the list applies; a level
            ' without an Indentation element fails.
            Dim indentation As Indentation = paragrahpProperty.Indentation
            If indentation Is Nothing Then
                Return False
            End If
            ' Left, Right and Hanging must all equal the answer's values; FirstLine is not
            ' compared.
            isSame = IsSameVal_OpenXmlSimpleType(indentation.Left, answerIndentation.Left)
            If Not isSame Then
                Return False
            End If

            isSame = IsSameVal_OpenXmlSimpleType(indentation.Right, answerIndentation.Right)
            If Not isSame Then
                Return False
            End If

            isSame = IsSameVal_OpenXmlSimpleType(indentation.Hanging, answerIndentation.Hanging)
            If Not isSame Then
                Return False
            End If
        Next

        'すべてのチェックが成功
        Return True
    End Function

    ''' <summary>
    ''' Looks each text up through GetParagraph and returns the hits in list order, skipping texts
    ''' with no match. The result can be empty but not Nothing, and two texts resolving to the same
    ''' paragraph add it twice.
    ''' </summary>
    Private Function GetTargetParagraphs(ByVal document As WordprocessingDocument, _
                                         ByVal targetTexts As List(Of String)) As List(Of Paragraph)
        Dim paragraphs As New List(Of Paragraph)
        For Each targetText As String In targetTexts
            Dim targetParagraph As Paragraph = document.GetParagraph(targetText, False, False, True)
            If targetParagraph Is Nothing Then
                Continue For
            End If

            'ターゲット段落を追加
            paragraphs.Add(targetParagraph)

        Next
        Return paragraphs
    End Function

    ''' <summary>
    ''' Resolves the list level a paragraph uses: the numPr numbering id leads to the w:num
    ''' instance, its abstract id leads to the w:abstractNum, and from there to the level whose
    ''' index equals the paragraph's ilvl. Any missing link returns Nothing.
    ''' </summary>
    Private Function GetLevel(ByVal document As WordprocessingDocument, ByVal paragraph As Paragraph) As Level
        If paragraph Is Nothing Then
            Return Nothing
        End If
        Dim paragraphProperty As ParagraphProperties = paragraph.ParagraphProperties
        If paragraphProperty Is Nothing Then
            Return Nothing
        End If

        Dim numberingPro As NumberingProperties = paragraphProperty.Elements(Of NumberingProperties)().FirstOrDefault()
        If numberingPro Is Nothing OrElse numberingPro.NumberingId Is Nothing Then
            Return Nothing
        End If

        Dim numbering As Numbering = CType(document.NumberingDefinitionsPart.RootElement, Numbering)

        Dim numInstance As NumberingInstance = _
            numbering.Elements(Of NumberingInstance)().FirstOrDefault( _
                Function(ni As NumberingInstance) _
                    IsSameVal_OpenXmlSimpleType(ni.NumberID, numberingPro.NumberingId.Val))

        If numInstance Is Nothing Then
            Return Nothing
        End If

        Dim antractNumId As AbstractNumId = numInstance.AbstractNumId
        If antractNumId Is Nothing Then
            Return Nothing
        End If

        Dim [abstract] As AbstractNum = _
            numbering.Elements(Of AbstractNum)().FirstOrDefault( _
            Function(an As AbstractNum) _
                IsSameVal_OpenXmlSimpleType(an.AbstractNumberId, antractNumId.Val))

        If [abstract] Is Nothing Then
            Return Nothing
        End If

        Dim numberLevelReference As NumberingLevelReference = numberingPro.NumberingLevelReference
        If numberLevelReference Is Nothing Then
            Return Nothing
        End If

        ' This is the first w:lvl whose index equals the paragraph's level reference, or Nothing
        ' if the abstract definition lacks that level.
        Return _
            [abstract].Elements(Of Level)().FirstOrDefault( _
                Function(l As Level) _
                    IsSameVal_OpenXmlSimpleType(l.LevelIndex, numberingPro.NumberingLevelReference.Val))

    End Function
End Class
