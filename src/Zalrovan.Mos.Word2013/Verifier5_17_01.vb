' Checks the list numbering on paragraphs located by five fixed texts. VerifyInner requires each
' found work paragraph's list level to have the same level text as the level of the answer's first
' target paragraph. That level must also use upper-case letter numbering and the same left, right
' and hanging indentation. VerifyInnerMistake returns False if any other body paragraph uses a
' level with that same level text. GetLevel resolves a paragraph's numPr through the num and
' abstractNum definitions to its lvl element.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 5_17_01問題の検証クラス
''' </summary>
Public Class Verifier5_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Each text is looked up separately in GetTargetParagraphs; texts that are not found are
    ''' dropped instead of causing a failure.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As New List(Of String) From {"毛繕い", _
                                                                       "爪とぎ", _
                                                                       "縄張り", _
                                                                       "マーキング", _
                                                                       "睡眠時間"}

    Protected Overrides Function VerifyInner() As Boolean

        Dim targetParagraphs = GetTargetParagraphs(Me.WorkDocument, TargetTexts)
        ' Passing needs only one matched paragraph; finding fewer than all five texts does not
        ' fail by itself.
        If targetParagraphs Is Nothing OrElse targetParagraphs.Count() = 0 Then
            Return False
        End If

        Dim workNumbering = CType(Me.WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)

        ' 正解の段落の番号設定とインデントを取得する
        Dim answerTargetParagraphs = GetTargetParagraphs(Me.AnswerDocument, TargetTexts)
        ' The level of the answer's first target paragraph is the reference for every work
        ' paragraph, including its text, format and indentation.
        Dim firstAnswerParagraph = answerTargetParagraphs(0)
        Dim numberLevel = GetLevel(Me.AnswerDocument, firstAnswerParagraph)
        ' Inside a lvl element, the pPr child appears as PreviousParagraphProperties, and its
        ' Indentation is the expected indent.
        Dim prevParaProperties = numberLevel.Descendants(Of PreviousParagraphProperties).FirstOrDefault()
        Dim prevIndentation = prevParaProperties.Indentation

        For Each paragraph As Paragraph In targetParagraphs
            ' 番号の形式が等しいかどうか
            Dim paragraphLevel = GetLevel(Me.WorkDocument, paragraph)
            ' LevelText holds the number pattern, such as "%1.", which places the level's counter
            ' followed by a period.
            If Me.IsSameVal_OpenXmlLeafElement(Of LevelText)(paragraphLevel.LevelText, numberLevel.LevelText) = False Then
                Return False
            End If

            ' 番号のフォーマットが英大文字"A,B,C..."であることの確認
            Dim numFormat = paragraphLevel.NumberingFormat
            ' UpperLetter numbers items as A, B, C and so on, regardless of what the answer level
            ' uses.
            If numFormat.Val.Value <> NumberFormatValues.UpperLetter Then
                Return False
            End If

            ' 正解のインデントの値と等しいことの確認
            Dim paraProperties = paragraphLevel.Descendants(Of PreviousParagraphProperties).FirstOrDefault()
            Dim indentation = paraProperties.Indentation

            If indentation Is Nothing Then
                Return False
            End If
            ' Left, right and hanging indents are compared one after another, and the first
            ' difference fails the check.
            If Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(indentation.Left, prevIndentation.Left) = False Then
                Return False
            End If
            If Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(indentation.Right, prevIndentation.Right) = False Then
                Return False
            End If
            If Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(indentation.Hanging, prevIndentation.Hanging) = False Then
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' Looks for numbering that uses the answer's pattern on paragraphs outside the target set, and
    ''' returns True only when no such paragraph exists.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim targetParagraphs = GetTargetParagraphs(Me.WorkDocument, TargetTexts)
        If targetParagraphs Is Nothing OrElse targetParagraphs.Count() = 0 Then
            Return False
        End If
        ' Only direct children of the body are scanned, so paragraphs inside tables are not
        ' considered.
        Dim workChildElements = Me.WorkDocument.Body.Elements(Of Paragraph)()
        Dim workNumbering = CType(Me.WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)
        Dim answerTargetParagraphs = GetTargetParagraphs(Me.AnswerDocument, TargetTexts)
        Dim firstAnswerParagraph = answerTargetParagraphs(0)
        Dim numberLevel = GetLevel(Me.AnswerDocument, firstAnswerParagraph)
        For Each paragraph As Paragraph In workChildElements
            ' 対象の段落の中身かどうか
            If targetParagraphs.Contains(paragraph) Then
                Continue For
            End If


            Dim paragraphLevel = GetLevel(Me.WorkDocument, paragraph)
            ' Paragraphs without resolvable numbering cannot share the pattern and are passed
            ' over.
            If paragraphLevel Is Nothing Then
                Continue For
            End If

            ' 番号の形式が等しいかどうか
            If Me.IsSameVal_OpenXmlLeafElement(Of LevelText)(paragraphLevel.LevelText, numberLevel.LevelText) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 入力文書から対象となる段落オブジェクトを取得する
    ''' </summary>
    ''' <param name="document">入力文書</param>
    ''' <param name="targetTexts">検索する文字列リスト</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTargetParagraphs(document As WordprocessingDocument, targetTexts As List(Of String)) As List(Of Paragraph)
        ' The returned list is always created here, so it is never Nothing, although it may be
        ' empty.
        Dim paragraphs = New List(Of Paragraph)
        For Each targetText In targetTexts
            Dim paragraph = document.GetParagraph(targetText, False, False, True)
            If paragraph Is Nothing Then
                Continue For
            End If
            paragraphs.Add(paragraph)
        Next
        Return paragraphs
    End Function


    ''' <summary>
    ''' 指定された段落の番号設定を返す
    ''' </summary>
    ''' <param name="paragraph">検証する段落</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLevel(document As WordprocessingDocument, paragraph As Paragraph) As Level
        ' Resolves numId to a num element, that element's abstractNumId to an abstractNum, and
        ' ilvl to a lvl. For example, numId 3 leads to a num pointing at abstractNum 1, and ilvl 0
        ' then selects lvl 0 of abstractNum 1. Any missing link returns Nothing.
        If paragraph Is Nothing Then
            Return Nothing
        End If

        ' 段落にリストの設定がされているかどうか
        If paragraph.ParagraphProperties Is Nothing Then
            Return Nothing
        End If
        Dim numProp = paragraph.ParagraphProperties.Elements(Of NumberingProperties)().FirstOrDefault()
        If numProp Is Nothing OrElse numProp.NumberingId Is Nothing Then
            Return Nothing
        End If

        ' リストID（abstractNumId）とレベルindexを取得
        Dim numbering = CType(document.NumberingDefinitionsPart.RootElement, Numbering)
        Dim instance = numbering.Elements(Of NumberingInstance).FirstOrDefault(Function(ni) Me.IsSameVal_OpenXmlSimpleType(Of Int32Value)(ni.NumberID, numProp.NumberingId.Val))
        If instance Is Nothing Then
            Return Nothing
        End If
        Dim abstactNumId = instance.AbstractNumId
        If abstactNumId Is Nothing Then
            Return Nothing
        End If
        Dim abstractNum = numbering.Elements(Of AbstractNum).FirstOrDefault(Function(an) Me.IsSameVal_OpenXmlSimpleType(Of Int32Value)(an.AbstractNumberId, abstactNumId.Val))
        If abstractNum Is Nothing Then
            Return Nothing
        End If
        Dim levelReference = numProp.NumberingLevelReference
        If levelReference Is Nothing Then
            Return Nothing
        End If

        ' Returns Nothing when the abstractNum has no lvl whose index equals the paragraph's ilvl.
        Return abstractNum.Elements(Of Level)().FirstOrDefault(Function(l) Me.IsSameVal_OpenXmlSimpleType(Of Int32Value)(l.LevelIndex, numProp.NumberingLevelReference.Val))

    End Function

End Class
