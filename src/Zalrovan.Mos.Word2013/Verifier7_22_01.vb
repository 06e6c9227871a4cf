' Verifies a numbered list. It locates a fixed set of paragraphs by their text in both the work
' and answer documents. For each pair, it resolves the numbering level through GetLevel and
' compares level text, level index and the level's indentation. It also requires italic runs on
' exactly the paragraphs in the italic list. VerifyInnerMistake separately fails if any other work
' paragraph uses the answer's level text. Pairs are matched by position, so both documents must
' yield their found paragraphs in the same order, and that order follows TargetTexts.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 段落番号の検証
''' </summary>
''' <remarks></remarks>
Public Class Verifier7_22_01
    Inherits AbstractWordprocessingDocumentVerifier
    ' 段落番号が設定されている段落
    Private Shared ReadOnly TargetTexts As New List(Of String) From {
        "作り目をして編む",
        "身ごろの脇までまっすぐに編む",
        "そでのカーブ、肩、後えりの順に編む",
        "そでを編む",
        "そで口から編み、途中から増し目をして太くする",
        "そで口のゴム編みを編む ",
        "すべてをつなげる",
        "両身ごろの肩を引き抜きはぎでつなげる",
        "脇下をすくいとじでつなげ、身ごろにそでを引き抜きとじでつける",
        "仕上げ",
        "糸端を編み目に通して切り、糸始末をする"
    }

    ''' <summary>
    ''' These texts are a subset of TargetTexts; each entry names a paragraph whose runs must all be
    ''' italic.
    ''' </summary>
    Private Shared ReadOnly ItalickTexts As New List(Of String) From {
        "作り目をして編む",
        "そでを編む",
        "すべてをつなげる",
        "仕上げ"
     }

    Protected Overrides Function VerifyInner() As Boolean
        ' 設定が必要な段落を取得
        Dim target = GetTargetParagraphs(WorkDocument, TargetTexts)
        Dim italicParagraphs = GetTargetParagraphs(WorkDocument, ItalickTexts)
        If target Is Nothing OrElse target.Count = 0 Then
            '対象の段落が取得できない場合、NGとする
            Return False
        End If
        ' 段落番号に関する情報を取得
        Dim numbering = CType(WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)

        Dim answerTarget = GetTargetParagraphs(AnswerDocument, TargetTexts)
        Dim answerItalic = GetTargetParagraphs(AnswerDocument, ItalickTexts)

        '段落数を検証
        If target.Count <> answerTarget.Count Then
            Return False
        End If
        If italicParagraphs.Count <> answerItalic.Count Then
            Return False
        End If

        ' 段落毎に検証
        For i As Integer = 0 To target.Count - 1
            '正解の段落の設定を取得
            Dim par As Paragraph = answerTarget(i)
            ' The expected values come from the answer paragraph's numbering level, resolved
            ' through numId, abstractNumId and ilvl.
            Dim level = GetLevel(AnswerDocument, par)
            Dim parRule As ParagraphProperties = par.ParagraphProperties
            Dim styleid As ParagraphStyleId = par.ParagraphProperties.ParagraphStyleId
            ' The indentation is read from the level definition's own paragraph properties, not
            ' from the paragraph itself.
            Dim parRuleprev As PreviousParagraphProperties = level.Descendants(Of PreviousParagraphProperties).FirstOrDefault()
            Dim parRuleInd As Indentation = parRuleprev.Indentation

            '処理対象の段落に書式が正しくセットされているか検証
            Dim targetPar = target(i)
            Dim targetLv = GetLevel(WorkDocument, targetPar)

            '階層に正しいインデントの設定(数字とテキストボックスとぶら下げインデント)がされているか検証
            '文字列型の属性を検証
            If Not IsSameVal_OpenXmlLeafElement(targetLv.LevelText, level.LevelText) Then
                Return False
            End If
            Dim targetNum = targetLv.NumberingFormat
            Dim targetProp1 = targetPar.ParagraphProperties
            Dim targetStyleId1 = targetProp1.ParagraphStyleId
            '数値型の属性を検証
            If Not IsSameVal_OpenXmlSimpleType(targetLv.LevelIndex, level.LevelIndex) Then
                Return False
            End If
            Dim targetParRuleprev = targetLv.Descendants(Of PreviousParagraphProperties).FirstOrDefault()
            Dim targetParRuleInd = targetParRuleprev.Indentation
            If targetParRuleInd Is Nothing Then
                Return False
            End If
            ' Left, Right and Hanging are each compared, so all three indentation values must
            ' agree.
            If Not IsSameVal_OpenXmlSimpleType(targetParRuleInd.Left, parRuleInd.Left) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(targetParRuleInd.Right, parRuleInd.Right) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(targetParRuleInd.Hanging, parRuleInd.Hanging) Then
                Return False
            End If

            'イタリック対象の段落だけが斜体になっているか検証
            Dim checkValue As Boolean = False
            ' Membership of the italic list decides whether every run in this paragraph must be
            ' italic or none may be.
            checkValue = italicParagraphs.Contains(targetPar)
            For Each elemR In targetPar.Elements(Of Run)()
                Dim checkValue1 As Boolean = False
                ' A run counts as italic whenever an Italic element is present, whatever its
                ' value; a paragraph with no direct runs passes this loop in either case.
                If Not elemR.RunProperties Is Nothing AndAlso Not elemR.RunProperties.Italic Is Nothing Then
                    checkValue1 = True
                End If
                If checkValue <> checkValue1 Then
                    Return False
                End If
            Next

        Next
        Return True
    End Function

    ''' <summary>
    ''' 対象外の段落に正解と同じ段落番号が設定されていないか検証する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim target = GetTargetParagraphs(WorkDocument, TargetTexts)
        If target Is Nothing OrElse target.Count = 0 Then
            '対象の段落が取得できない場合、NGとする
            Return False
        End If
        Dim bodyParagraphs = WorkDocument.Body.Elements(Of Paragraph)()
        ' 段落番号に関する情報を取得
        Dim numbering = CType(WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)

        Dim answerTarget = GetTargetParagraphs(AnswerDocument, TargetTexts)
        ' Only the first answer paragraph's level text is used as the reference for every
        ' non-target paragraph.
        Dim par As Paragraph = answerTarget(0)
        Dim answerLevel = GetLevel(AnswerDocument, par) 'leveltext
        ' 対象外の段落ごとに検証
        For Each p In bodyParagraphs
            ' Target paragraphs were already checked in VerifyInner and are excluded here.
            If target.Contains(p) Then
                Continue For
            End If
            Dim pLevel = GetLevel(WorkDocument, p)
            ' Paragraphs without a resolvable numbering level are skipped, so plain paragraphs
            ' never fail this check.
            If pLevel Is Nothing Then
                Continue For
            End If
            ' A non-target paragraph that uses the same level text as the answer's list counts as
            ' a mistake and returns False.
            If IsSameVal_OpenXmlLeafElement(pLevel.LevelText, answerLevel.LevelText) Then
                Return False
            End If

        Next

        Return True
    End Function
    ''' <summary>
    ''' 指定された文字列を含む段落を取得する
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="targetTexts"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTargetParagraphs(document As Zalrovan.Mos.Core.WordprocessingDocument, targetTexts As List(Of String)) As List(Of Paragraph)
        Dim result As New List(Of Paragraph)
        For Each tt As String In targetTexts
            ' A missing text is skipped instead of failing, so the result keeps the order of
            ' targetTexts but may contain fewer entries.
            Dim targetParagraph As Paragraph = document.GetParagraph(tt, False, False, True)
            If targetParagraph Is Nothing Then
                Continue For
            End If
            result.Add(targetParagraph)
        Next
        Return result
    End Function

    ''' <summary>
    ''' 段落に設定されている番号ルールを返す
    ''' </summary>
    ''' <param name="document"></param>
    ''' <param name="paragraph"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLevel(document As Zalrovan.Mos.Core.WordprocessingDocument, paragraph As Paragraph) As Level

        ' Resolves the paragraph's numbering in the chain numPr, then num, then abstractNum, then
        ' lvl. For example, numId 3 leads to the num whose NumberID is 3, which names
        ' abstractNumId 1; the lvl of abstractNum 1 whose index equals the ilvl value is returned.
        ' Any missing link returns Nothing.
        If paragraph Is Nothing OrElse paragraph.ParagraphProperties Is Nothing Then
            Return Nothing
        End If

        Dim numberingProp As NumberingProperties = paragraph.ParagraphProperties.Elements(Of NumberingProperties).FirstOrDefault()
        If numberingProp Is Nothing OrElse numberingProp.NumberingId Is Nothing Then
            Return Nothing
        End If

        Dim numbering = CType(document.NumberingDefinitionsPart.RootElement, Numbering)
        Dim numIns As NumberingInstance = numbering.Elements(Of NumberingInstance).FirstOrDefault(Function(ni) IsSameVal_OpenXmlSimpleType(ni.NumberID, numberingProp.NumberingId.Val))
        If numIns Is Nothing Then
            Return Nothing
        End If
        Dim absNumId As AbstractNumId = numIns.AbstractNumId
        If absNumId Is Nothing Then
            Return Nothing
        End If

        Dim abstractNum As AbstractNum = numbering.Elements(Of AbstractNum).FirstOrDefault(Function(an) IsSameVal_OpenXmlSimpleType(an.AbstractNumberId, absNumId.Val))
        If abstractNum Is Nothing Then
            Return Nothing
        End If


        Dim numRef As NumberingLevelReference = numberingProp.NumberingLevelReference
        If numRef Is Nothing Then
            Return Nothing
        End If

        ' If no level has the requested index, FirstOrDefault yields Nothing, which callers treat
        ' the same as an unnumbered paragraph.
        Return abstractNum.Elements(Of Level)() _
            .FirstOrDefault(Function(l) IsSameVal_OpenXmlSimpleType(l.LevelIndex, numberingProp.NumberingLevelReference.Val))

    End Function
End Class
