' Checks that the paragraphs between two pairs of boundary texts all use the answer document's
' list level text and that level's indentation. As a mistake check, it also fails when a list
' paragraph outside those ranges uses a different level text. GetTargetParagraphs collects the
' body paragraphs from a start text through an end text, and GetLevel resolves a paragraph's
' numbering reference through NumberingInstance and AbstractNum to a Level. IsSameIndentation
' compares each work paragraph in a range with the level of the first answer paragraph in that
' range, while IsSameLevels applies the level-text test to the paragraphs outside the range.
' VerifyRealInner repeats the indentation check but accepts another start text for the first
' range.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IP = DocumentFormat.OpenXml.Drawing.Pictures
Imports A = DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing

Imports Zalrovan.Mos.Core

''' <summary>
'''  箇条書き/段落番号リストの各段落のインデントがそろっている
''' </summary>
Public Class Verifier7_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetStartText1 As String =
                            "編み糸12～14玉（1玉40g巻の場合）"

    ''' <summary>
    ''' Other start text for the first range, used by VerifyRealInner when TargetStartText1 is not
    ''' found in the work document.
    ''' </summary>
    Private Const TargetStartText1_1 As String =
                            "毛糸12～14玉（1玉40g巻の場合）"

    Private Const TargetEndText1 As String =
                            "はさみ、メジャー"

    Private Const TargetStartText2 As String =
                            "ほつれ止め"

    Private Const TargetEndText2 As String =
                            "目数段数カウンター"

    ''' <summary>
    ''' 検証します。
    ''' </summary>
    ''' <returns>
    ''' 検証に失敗した場合にfalse、成功した場合にtrueを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' Both ranges must pass; the first failing range ends the check.
        If Not IsSameIndentation(TargetStartText1, TargetEndText1) Then
            Return False
        End If
        If Not IsSameIndentation(TargetStartText2, TargetEndText2) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    '''  ミストークを検証します。
    '''  箇条書きのレベルが統一されていない
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        ' False here means a list paragraph outside one of the ranges uses a level text different
        ' from that range's answer level.
        If Not IsSameLevels(TargetStartText1, TargetEndText1) Then
            Return False
        End If
        If Not IsSameLevels(TargetStartText2, TargetEndText2) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 実在確認を検証します。
    ''' </summary>
    ''' <returns>
    ''' 実在に失敗した場合にfalse、成功した場合にtrueを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' The third argument lets the first range begin at TargetStartText1_1 when
        ' TargetStartText1 is missing from the work document.
        If Not IsSameIndentation(TargetStartText1, TargetEndText1, TargetStartText1_1) Then
            Return False
        End If
        If Not IsSameIndentation(TargetStartText2, TargetEndText2) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 段落毎のインデント設定が一致しているかを判断します。
    ''' </summary>
    ''' <returns>
    ''' 一致している場合にtrue、していない場合にfalseを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Private Function IsSameIndentation(targetStartText As String,
                                       targetEndText As String,
                                       Optional targetStartTextSub As String = "") As Boolean


        Dim targetParagraphs_work As List(Of Paragraph)

        ' The other start text is tried only when it is given and the main start text cannot be
        ' found in the work document; the answer range always uses the main start text.
        If String.IsNullOrEmpty(targetStartTextSub) Then

            ' 指定テキストを含む段落を取得
            targetParagraphs_work =
                        GetTargetParagraphs(WorkDocument,
                                            targetStartText,
                                            targetEndText)
        Else
            If WorkDocument.GetParagraph(targetStartText,
                                          False,
                                          False,
                                          True) Is Nothing Then

                targetParagraphs_work =
                            GetTargetParagraphs(WorkDocument,
                                                targetStartTextSub,
                                                targetEndText)

            Else
                targetParagraphs_work =
                            GetTargetParagraphs(WorkDocument,
                                                targetStartText,
                                                targetEndText)
            End If
        End If

        ' Nothing from GetTargetParagraphs (a range too short or not found) or an empty list
        ' fails.
        If targetParagraphs_work Is Nothing OrElse
            targetParagraphs_work.Count = 0 Then
            Return False
        End If

        Dim numbering_work As Numbering =
            CType(WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)

        ' 指定テキストを含む段落を取得
        Dim targetParagraphs_answer As List(Of Paragraph) =
                                GetTargetParagraphs(AnswerDocument,
                                                    targetStartText,
                                                    targetEndText)

        ' 解答用ファイルの段落を取得
        Dim targetParagraph_answer As Paragraph = targetParagraphs_answer(0)

        ' 段落に設定されているレベルを取得
        Dim level_answer As Level =
            GetLevel(AnswerDocument,
                     targetParagraph_answer)

        ' The reference indentation is the Indentation inside the answer level's own paragraph
        ' properties, taken from the first answer paragraph in the range only.
        Dim previousParagraphProperties As PreviousParagraphProperties =
            level_answer.Descendants(Of PreviousParagraphProperties).FirstOrDefault

        Dim indentation_answer As Indentation = previousParagraphProperties.Indentation

        ' 指定段落範囲内で指定レベルと異なるレベルを含んでいる
        ' or 指定レベルのインデントの設定と異なるインデントの段落を含んでいる場合、誤り
        For Each targetParagraph_work As Paragraph In targetParagraphs_work

            ' 段落に設定されているレベルが異なる場合、誤り
            Dim level_work As Level = GetLevel(WorkDocument,
                                               targetParagraph_work)

            ' Every paragraph in the range, including the start and end paragraphs, must use a
            ' level whose LevelText matches the answer level's.
            If Not IsSameVal_OpenXmlLeafElement(Of LevelText)(
                level_work.LevelText, level_answer.LevelText) Then
                Return False
            End If

            Dim previousParagraphProperties_Work As PreviousParagraphProperties =
               level_work.Descendants(Of PreviousParagraphProperties).FirstOrDefault

            Dim indentation_work As Indentation = previousParagraphProperties_Work.Indentation

            ' インデントが設定されていない or 指定インデントと異なる場合、誤り
            If indentation_work Is Nothing Then
                Return False
            Else

                ' Only Left, Right and Hanging are compared; FirstLine and the character-based
                ' attributes are not checked.
                If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(
                   indentation_work.Left, indentation_answer.Left) Then
                    Return False
                End If

                If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(
                   indentation_work.Right, indentation_answer.Right) Then
                    Return False
                End If

                If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(
                   indentation_work.Hanging, indentation_answer.Hanging) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 段落毎のレベル設定が一致しているかを判断します。
    ''' </summary>
    ''' <returns>
    ''' 一致している場合にtrue、していない場合にfalseを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Private Function IsSameLevels(targetStartText As String,
                                  targetEndText As String) As Boolean


        ' 指定テキストを含む段落を取得
        Dim targetParagraphs_work As List(Of Paragraph) =
                        GetTargetParagraphs(WorkDocument,
                                            targetStartText,
                                            targetEndText)

        If targetParagraphs_work Is Nothing OrElse
            targetParagraphs_work.Count = 0 Then
            Return False
        End If

        ' Scans every direct body paragraph of the work document, not just the range.
        Dim paragraphs As IEnumerable(Of Paragraph) =
            WorkDocument.Body.Elements(Of Paragraph)

        Dim numbering_work As Numbering =
            CType(WorkDocument.NumberingDefinitionsPart.RootElement, Numbering)

        ' 指定テキストを含む段落を取得
        Dim targetParagraphs_answer As List(Of Paragraph) =
                                GetTargetParagraphs(AnswerDocument,
                                                    targetStartText,
                                                    targetEndText)

        ' 解答用ファイルの段落を取得
        Dim targetParagraph_answer As Paragraph = targetParagraphs_answer(0)

        ' 段落に設定されているレベルを取得
        Dim level_answer As Level =
            GetLevel(AnswerDocument,
                     targetParagraph_answer)

        ' 指定段落範囲外で指定レベルと異なるレベルを含んでいる場合、誤り
        For Each paragraph As Paragraph In paragraphs

            ' 対象とする段落の場合は対象外
            If targetParagraphs_work.Contains(paragraph) Then
                Continue For
            Else

                ' 段落に設定されているレベルを取得

                Dim level_work As Level =
                    GetLevel(WorkDocument,
                             paragraph)

                ' レベルが設定されていない場合（＝箇条書きでない）
                If level_work Is Nothing Then
                    ' Paragraphs with no resolvable level are skipped, so only list paragraphs
                    ' outside the range are tested.
                    Continue For
                Else

                    ' 段落に設定されているレベルが異なる場合、誤り
                    If Not IsSameVal_OpenXmlLeafElement(Of LevelText)(
                    level_work.LevelText, level_answer.LevelText) Then
                        Return False
                    End If
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 指定テキストを含む段落を取得します。
    ''' </summary>
    ''' <returns>
    ''' 指定テキストを含む段落
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetTargetParagraphs(document As WordprocessingDocument,
                                         targetStartText As String,
                                         targetEndText As String) As List(Of Paragraph)

        ' Only direct children of Body are in this sequence, so paragraphs inside tables cannot be
        ' range members.
        Dim paragraphs As IEnumerable(Of Paragraph) =
            document.Body.Elements(Of Paragraph)

        ' 検索対象の段落を取得
        Dim targetStartParagraph As Paragraph =
            document.GetParagraph(targetStartText,
                                  False,
                                  False,
                                  True)

        Dim targetStartIndex As Integer =
                EnumerableExtensions.IndexOf(paragraphs, targetStartParagraph)

        Dim targetEndParagraph As Paragraph =
                document.GetParagraph(targetEndText,
                                False,
                                False,
                                True)

        Dim targetEndIndex As Integer =
            EnumerableExtensions.IndexOf(paragraphs, targetEndParagraph)

        ' At least two paragraphs must lie strictly between start and end. For example, start 5
        ' and end 8 gives 5 >= 6, which is false, so the range is built; start 5 and end 7 gives 5
        ' >= 5 and returns Nothing.
        If targetStartIndex >= targetEndIndex - 2 Then
            Return Nothing
        End If

        ' 対象段落の間に位置する段落を取得
        Dim targetParagraphs As New List(Of Paragraph)

        ' Both boundary paragraphs are included, so start 5 and end 8 yields four paragraphs.
        For targetIndex As Integer = targetStartIndex _
                                     To targetEndIndex
            targetParagraphs.Add(paragraphs.ElementAtOrDefault(targetIndex))
        Next

        Return targetParagraphs
    End Function

    ''' <summary>
    ''' 段落に設定されているレベルを取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetLevel(document As WordprocessingDocument,
                              paragraph As Paragraph) As Level

        ' Returns Nothing at any missing link, and callers treat Nothing as a paragraph that is
        ' not in a list.
        If paragraph Is Nothing Then
            Return Nothing
        End If

        If paragraph.ParagraphProperties Is Nothing Then
            Return Nothing
        End If

        ' 段落に設定されている箇条書きIDを取得
        Dim numberingProperties As NumberingProperties =
            paragraph.ParagraphProperties.Elements(Of NumberingProperties).FirstOrDefault
        If numberingProperties Is Nothing OrElse numberingProperties.NumberingId Is Nothing Then
            Return Nothing
        End If

        ' Reads the document's numbering definitions part directly, so the document must have one.
        Dim numbering As Numbering =
            CType(document.NumberingDefinitionsPart.RootElement, Numbering)

        ' Resolution chain: the paragraph's numbering id selects a NumberingInstance, its
        ' AbstractNumId selects an AbstractNum, and the level reference selects the Level with the
        ' matching LevelIndex.
        Dim numberingInstance As NumberingInstance = numbering.Elements(Of NumberingInstance).FirstOrDefault(
                Function(ni) IsSameVal_OpenXmlSimpleType(Of Int32Value)(
                    ni.NumberID, numberingProperties.NumberingId.Val
                ))

        If numberingInstance Is Nothing Then
            Return Nothing
        End If

        ' 段落に設定されている抽象箇条書きidを取得
        Dim abstractNumId As AbstractNumId = numberingInstance.AbstractNumId

        If abstractNumId Is Nothing Then
            Return Nothing
        End If

        ' 抽象箇条書きを取得
        Dim abstractNum As AbstractNum =
                numbering.Elements(Of AbstractNum).FirstOrDefault(
                Function(an) IsSameVal_OpenXmlSimpleType(Of Int32Value)(
                    an.AbstractNumberId, abstractNumId.Val
                ))

        If abstractNum Is Nothing Then
            Return Nothing
        End If

        ' 段落のレベルを取得
        Dim numberingLevelReference As NumberingLevelReference =
                numberingProperties.NumberingLevelReference

        ' A paragraph with a numbering id but no level reference gets Nothing rather than a
        ' default level.
        If numberingLevelReference Is Nothing Then
            Return Nothing
        End If
        Return abstractNum.Elements(Of Level).FirstOrDefault(
                Function(l) IsSameVal_OpenXmlSimpleType(Of Int32Value)(
                    l.LevelIndex, numberingProperties.NumberingLevelReference.Val
                ))
    End Function

End Class
