' Checks a table of contents against the answer document. In each document, the first entry is the
' second paragraph after the "目次" paragraph. In the work document, that entry's enclosing content
' control must sit two body elements after the "はじめに" heading. GetMokujiParagraphs then collects
' the entries from both documents, and they are compared position by position: first the entry
' counts, then the paragraph-mark formatting, the tab stops via IsSameTabs, and the hyperlink
' text.
Option Strict Off

Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier6_10_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const Heading1Text = "🍃はじめに"
    Private Const MokujiText = "目次"

    Protected Overrides Function VerifyInner() As Boolean
        ' 目次段落
        Dim targetTocParagraph = WorkDocument.GetParagraph(MokujiText, False, False, False).NextSibling(Of Paragraph)().NextSibling(Of Paragraph)()
        ' Both documents locate the first entry the same way; NextSibling counts only Paragraph
        ' siblings, so any other elements in between are passed over.
        Dim answerTocParagraph = AnswerDocument.GetParagraph(MokujiText, False, False, False).NextSibling(Of Paragraph)().NextSibling(Of Paragraph)()

        ' 目次が作成されているか
        If targetTocParagraph Is Nothing Then
            Return False
        End If

        ' 目次がフィールド (目次) になっているか
        Dim sdtBlock = targetTocParagraph.Ancestors(Of SdtBlock)().FirstOrDefault()

        ' フィールドの位置が適切にではない場合は不適切
        Dim heading1Paragraph = WorkDocument.GetParagraph(Heading1Text, False, False, True)
        ' Ancestors starts at the parent, so sdtBlock is the nearest content control holding the
        ' entry. Exactly one body element must lie between the heading and that control: a heading
        ' at index 5 requires the control at index 7.
        Dim contentIndex = WorkDocument.Body.Elements(Of OpenXmlElement)().IndexOf(heading1Paragraph) + 2

        If contentIndex <> WorkDocument.Body.Elements(Of OpenXmlElement)().IndexOf(sdtBlock) Then
            Return False
        End If


        ' 目次の段落を取得する
        Dim targetTocParagraphs = GetMokujiParagraphs(targetTocParagraph)
        Dim answerTocParagraphs = GetMokujiParagraphs(answerTocParagraph)

        ' 目次がひとつも取得できなかったら不適切
        If targetTocParagraphs.Count = 0 Then
            Return False
        End If

        ' 目次の段落数が異なっていたら不適切
        If targetTocParagraphs.Count <> answerTocParagraphs.Count Then
            Return False
        End If

        ' 目次の段落をすべて検証
        For i = 0 To targetTocParagraphs.Count - 1
            ' Entries are paired by position, the i-th work entry against the i-th answer entry,
            ' which the earlier count check keeps in range. Only formatting stored on the
            ' paragraph mark is compared, not the formatting on the entry's runs.
            Dim targetTocParagraph1 = targetTocParagraphs(i)
            Dim targetTocParagraph1Properties = targetTocParagraph1.ParagraphProperties
            Dim targetTocParagraph1MarkProperties = targetTocParagraph1Properties.ParagraphMarkRunProperties

            Dim answerTocParagraph1 = answerTocParagraphs(i)
            Dim answerTocParagraph1Properties = answerTocParagraph1.ParagraphProperties
            Dim answerTocParagraph1MarkProperties = answerTocParagraph1Properties.ParagraphMarkRunProperties

            ' 文字列の太字が設定されていない場合は不適切
            If Not IsSameVal_OpenXmlLeafElement(targetTocParagraph1MarkProperties.GetFirstChild(Of Bold)(), answerTocParagraph1MarkProperties.GetFirstChild(Of Bold)()) Then
                Return False
            End If


            ' 文字列の太字 (複雑な文字) が設定されていない場合は不適切
            If Not IsSameVal_OpenXmlLeafElement(targetTocParagraph1MarkProperties.GetFirstChild(Of BoldComplexScript)(), answerTocParagraph1MarkProperties.GetFirstChild(Of BoldComplexScript)()) Then
                Return False
            End If


            ' 文字列のすべて大文字が設定されていない場合は不適切
            If Not IsSameVal_OpenXmlLeafElement(targetTocParagraph1MarkProperties.GetFirstChild(Of Caps)(), answerTocParagraph1MarkProperties.GetFirstChild(Of Caps)()) Then
                Return False
            End If


            ' 文字列の小型英大文字が設定されていない場合は不適切
            If Not IsSameVal_OpenXmlLeafElement(targetTocParagraph1MarkProperties.GetFirstChild(Of SmallCaps)(), answerTocParagraph1MarkProperties.GetFirstChild(Of SmallCaps)()) Then
                Return False
            End If


            ' フォントサイズが適切ではない場合は不適切
            If Not IsSameVal_OpenXmlLeafElement(targetTocParagraph1MarkProperties.GetFirstChild(Of FontSize)(), answerTocParagraph1MarkProperties.GetFirstChild(Of FontSize)()) Then
                Return False
            End If


            ' タブ設定でタブの種類やリーダーが適切でない場合は不適切
            If Not IsSameTabs(targetTocParagraph1Properties.Tabs, answerTocParagraph1Properties.Tabs) Then
                Return False
            End If


            ' ハイパーリンクのテキストが異なる場合は不適切
            Dim targetValue = GetText(targetTocParagraph1.GetFirstChild(Of Hyperlink)())
            Dim answerValue = GetText(answerTocParagraph1.GetFirstChild(Of Hyperlink)())

            ' Only the first hyperlink of each entry is read, and its text must equal the answer's
            ' exactly.
            If Not targetValue.Equals(answerValue) Then
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' 開始要素から目次エントリの段落を取得する
    ''' </summary>
    ''' <param name="startParagraph">開始要素</param>
    ''' <returns>目次エントリの段落</returns>
    Private Function GetMokujiParagraphs(startParagraph As Paragraph) As IEnumerable(Of Paragraph)
        Dim tocParagraphs As New List(Of Paragraph)
        Dim nextParagraph = startParagraph

        ' Collects the consecutive Paragraph siblings, starting with startParagraph itself, that
        ' each have a direct Hyperlink child. The first paragraph without one ends the list, so a
        ' start paragraph without a hyperlink yields an empty list.
        While (nextParagraph.GetFirstChild(Of Hyperlink)()) IsNot Nothing
            tocParagraphs.Add(nextParagraph)
            nextParagraph = nextParagraph.NextSibling(Of Paragraph)()
        End While

        Return tocParagraphs
    End Function

    ''' <summary>
    ''' タブ設定の比較
    ''' </summary>
    ''' <param name="work">ユーザーの作業結果であるOpenXMLのタブ</param>
    ''' <param name="answer">正答データであるOpenXMLのタブ</param>
    ''' <returns>true: 等しい false: 等しくない</returns>
    Private Function IsSameTabs(work As Tabs, answer As Tabs) As Boolean
        ' Two absent tab collections count as equal.
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        ' Tab stops are compared in document order by alignment and leader only. Positions aren't
        ' compared, so tabs at different offsets still match.
        Dim workTabs = work.Elements(Of TabStop)()
        Dim answerTabs = answer.Elements(Of TabStop)()
        If workTabs.Count <> answerTabs.Count Then
            Return False
        End If

        For i = 0 To workTabs.Count - 1
            Dim workTab = workTabs(i)
            Dim answerTab = answerTabs(i)

            ' タブの種類が適切ではない場合は適切ではない
            If Not IsSameVal_OpenXmlSimpleType(workTab.Val, answerTab.Val) Then
                Return False
            End If

            ' リーダーが適切でない場合は不適切
            If Not IsSameVal_OpenXmlSimpleType(workTab.Leader, answerTab.Leader) Then
                Return False
            End If
        Next

        Return True
    End Function


End Class
