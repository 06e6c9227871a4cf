' Compares an inserted index in the work document with the answer document, entry by entry. Both
' documents are anchored at the paragraph with the index heading text, and GetSakuinParagraphs
' collects the entry paragraphs that follow it. The two lists must be non-empty and of equal
' length. Each pair of entries is then compared on paragraph-mark run formatting, run fonts, tab
' stops through IsSameTabs, and text. Last, the run properties of the "index heading" style are
' compared between the two documents.
Imports System.Text
Imports System.Collections.Generic
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Public Class Verifier5_13_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' This is the text of the paragraph that anchors the index. Entries are gathered from two
    ''' paragraphs after it, because the next sibling is taken below and GetSakuinParagraphs
    ''' advances once more before collecting. For example, with the heading at sibling paragraph 5,
    ''' collection begins at paragraph 7.
    ''' </summary>
    Private Const SakuinText As String = "Index"
    Protected Overrides Function VerifyInner() As Boolean
        Dim workParagraph As Paragraph = Me.WorkDocument.GetParagraph(Verifier5_13_01.SakuinText, False, False, True).NextSibling(Of Paragraph)
        Dim answerParagraph As Paragraph = Me.AnswerDocument.GetParagraph(Verifier5_13_01.SakuinText, False, False, True).NextSibling(Of Paragraph)

        ' A missing paragraph after the heading in the work document fails the check.
        If workParagraph Is Nothing Then
            Return False
        End If

        Dim workDoccollection As IEnumerable(Of Paragraph) = Me.GetSakuinParagraphs(workParagraph)
        Dim ansCollection As IEnumerable(Of Paragraph) = Me.GetSakuinParagraphs(answerParagraph)

        ' An index with no entries fails even when the answer also has none.
        If workDoccollection.Count = 0 Then
            Return False
        End If
        If Not workDoccollection.Count = ansCollection.Count Then
            Return False
        End If

        ' Entries are paired by position, so the same entries in a different order fail.
        For current As Integer = 0 To workDoccollection.Count - 1
            ' 対象段落パラメータを取得
            Dim paragraph As Paragraph = workDoccollection(current)
            ' Each entry's formatting is read from its paragraph-mark run properties, not from the
            ' runs that hold the text.
            Dim paragraphMarkRunProperties As ParagraphMarkRunProperties = paragraph.ParagraphProperties.ParagraphMarkRunProperties

            ' 正解段落パラメータを取得
            Dim ansParagraph As Paragraph = ansCollection(current)
            Dim ansParagraphMarkRunProperties As ParagraphMarkRunProperties = ansParagraph.ParagraphProperties.ParagraphMarkRunProperties

            ' バリエーション段落の書式を検証
            If Not Me.IsSameVal_OpenXmlLeafElement(Of Bold)(paragraphMarkRunProperties.GetFirstChild(Of Bold), _
                                                    ansParagraphMarkRunProperties.GetFirstChild(Of Bold)) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of BoldComplexScript)(paragraphMarkRunProperties.GetFirstChild(Of BoldComplexScript), _
                                                    ansParagraphMarkRunProperties.GetFirstChild(Of BoldComplexScript)) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of Caps)(paragraphMarkRunProperties.GetFirstChild(Of Caps), _
                                                    ansParagraphMarkRunProperties.GetFirstChild(Of Caps)) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of SmallCaps)(paragraphMarkRunProperties.GetFirstChild(Of SmallCaps), _
                                                    ansParagraphMarkRunProperties.GetFirstChild(Of SmallCaps)) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(paragraphMarkRunProperties.GetFirstChild(Of FontSize), _
                                                    ansParagraphMarkRunProperties.GetFirstChild(Of FontSize)) Then
                Return False
            End If

            ' This block runs when either side has RunFonts. Only the ASCII font name and the
            ' ASCII, complex-script and high-ANSI theme fonts are compared; other font attributes
            ' are not.
            Dim runFoents1 As RunFonts = paragraphMarkRunProperties.GetFirstChild(Of RunFonts)
            Dim answerRunFonts As RunFonts = ansParagraphMarkRunProperties.GetFirstChild(Of RunFonts)
            If runFoents1 IsNot Nothing OrElse answerRunFonts IsNot Nothing Then
                If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(runFoents1.Ascii, _
                                                        answerRunFonts.Ascii) Then
                    Return False
                End If

                If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(runFoents1.AsciiTheme, _
                                                        answerRunFonts.AsciiTheme) Then
                    Return False
                End If

                If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(runFoents1.ComplexScriptTheme, _
                                                        answerRunFonts.ComplexScriptTheme) Then
                    Return False
                End If


                If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(runFoents1.HighAnsiTheme, _
                                                        answerRunFonts.HighAnsiTheme) Then
                    Return False
                End If
            End If

            'タブストップ検証
            If Not Me.IsSameTabs(paragraph.ParagraphProperties.Tabs, ansParagraph.ParagraphProperties.Tabs) Then
                Return False
            End If

            ' Once the formatting matches, the text must match exactly as GetText returns it.
            If Not String.Equals(Me.GetText(paragraph), Me.GetText(ansParagraph)) Then
                Return False
            End If

        Next

        ' The style is looked up by name in each document, and the comparison is skipped only when
        ' neither document defines it.
        Dim style1 As Style = Me.WorkDocument.GetStyleByName("index heading")
        Dim style2 As Style = Me.AnswerDocument.GetStyleByName("index heading")

        If style1 IsNot Nothing OrElse style2 IsNot Nothing Then
            ' Bold, italic and font size are each compared together with their complex-script
            ' counterparts.
            If Not Me.IsSameVal_OpenXmlLeafElement(Of Bold)(style1.StyleRunProperties.Bold, _
                                                    style2.StyleRunProperties.Bold) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of BoldComplexScript)(style1.StyleRunProperties.BoldComplexScript, _
                                                    style2.StyleRunProperties.BoldComplexScript) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of Italic)(style1.StyleRunProperties.Italic, _
                                                    style2.StyleRunProperties.Italic) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of ItalicComplexScript)(style1.StyleRunProperties.ItalicComplexScript, _
                                                    style2.StyleRunProperties.ItalicComplexScript) Then
                Return False
            End If

            If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(style1.StyleRunProperties.FontSize, _
                                                    style2.StyleRunProperties.FontSize) Then
                Return False
            End If


            If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSizeComplexScript)(style1.StyleRunProperties.FontSizeComplexScript, _
                                                    style2.StyleRunProperties.FontSizeComplexScript) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' インデックスが挿入されている段落一覧を返す
    ''' </summary>
    ''' <param name="startParagraph">開始段落</param>
    ''' <returns>インデックスが挿入されている段落一覧</returns>
    Private Function GetSakuinParagraphs(ByVal startParagraph As Paragraph) As IEnumerable(Of Paragraph)
        Dim rtnCollection As New List(Of Paragraph)
        Dim currentParagraph As Paragraph = startParagraph

        currentParagraph = currentParagraph.NextSibling(Of Paragraph)
        While Not (currentParagraph.Descendants(Of Text).FirstOrDefault Is Nothing OrElse _
                (currentParagraph.Descendants(Of FieldChar).FirstOrDefault IsNot Nothing AndAlso _
                currentParagraph.Descendants(Of FieldChar).FirstOrDefault.FieldCharType.Value = FieldCharValues.[End]))

            rtnCollection.Add(currentParagraph)
            currentParagraph = currentParagraph.NextSibling(Of Paragraph)
        End While

        Return rtnCollection
    End Function

    ''' <summary>
    ''' Two absent tab collections count as equal. Otherwise the stops must be equal in number and,
    ''' pair by pair in order, equal in alignment value and leader character; a stop's position is
    ''' not part of the comparison.
    ''' </summary>
    Private Function IsSameTabs(ByVal work As Tabs, ByVal answer As Tabs) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        Dim workTabs As IEnumerable(Of TabStop) = work.Elements(Of TabStop)
        Dim answerTabs As IEnumerable(Of TabStop) = answer.Elements(Of TabStop)

        ' A different number of stops fails before any pair is compared.
        If workTabs.Count <> answerTabs.Count Then
            Return False
        End If

        For current As Integer = 0 To workTabs.Count - 1
            Dim workTabStop As TabStop = workTabs(current)
            Dim answerTabStop As TabStop = answerTabs(current)

            If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of TabStopValues))(workTabStop.Val, answerTabStop.Val) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of TabStopLeaderCharValues))(workTabStop.Leader, answerTabStop.Leader) Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
