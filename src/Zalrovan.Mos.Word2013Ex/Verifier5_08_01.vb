' Verifies that the table of contents was updated by comparing it entry by entry with the answer
' document. In each document the first entry is the paragraph after the one containing Contents.
' GetMokujiParagraphs then collects consecutive paragraphs until it reaches one with no Hyperlink
' child. The two lists must be the same length. Each pair must agree on paragraph-mark bold,
' complex-script bold, caps, small caps and font size, on tab stops via IsSameTabs, and on the
' text of the first hyperlink.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ⑧目次を更新する
''' </summary>
Public Class Verifier5_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MokujiText As String = "Contents"

    Protected Overrides Function VerifyInner() As Boolean
        '目次の段落を取得
        Dim workMokujiParagraph As Paragraph = Me.WorkDocument.GetParagraph(MokujiText, False, False, True).NextSibling(Of Paragraph)()
        ' The answer document must contain a Contents paragraph followed by another paragraph.
        Dim answerMokujiParagraph As Paragraph = Me.AnswerDocument.GetParagraph(MokujiText, False, False, True).NextSibling(Of Paragraph)()

        If workMokujiParagraph Is Nothing Then
            Return False
        End If

        Dim workParagraphs As IEnumerable(Of Paragraph) = GetMokujiParagraphs(workMokujiParagraph)
        Dim answerParagraphs As IEnumerable(Of Paragraph) = GetMokujiParagraphs(answerMokujiParagraph)

        ' A count mismatch fails before any pairwise check, for example 5 entries against 6.
        If workParagraphs.Count <> answerParagraphs.Count Then
            Return False
        End If

        ' Entries are paired by position, so the order of entries must also match.
        For i As Integer = 0 To workParagraphs.Count - 1
            Dim workParagraph As Paragraph = workParagraphs(i)
            Dim workParagraphProperties As ParagraphProperties = workParagraph.ParagraphProperties
            ' Each entry needs ParagraphProperties with ParagraphMarkRunProperties, since both are
            ' dereferenced. GetFirstChild below yields Nothing for an absent property, so either
            ' side of a compared pair may be Nothing.
            Dim workParagraphMarkRunProperties As ParagraphMarkRunProperties = workParagraphProperties.ParagraphMarkRunProperties

            Dim answerParagraph As Paragraph = answerParagraphs(i)
            Dim answerParagraphProperties = answerParagraph.ParagraphProperties
            Dim answerParagraphMarkRunProperties As ParagraphMarkRunProperties = answerParagraphProperties.ParagraphMarkRunProperties

            '段落記号の書式
            If Not IsSameVal_OpenXmlLeafElement(workParagraphMarkRunProperties.GetFirstChild(Of Bold), answerParagraphMarkRunProperties.GetFirstChild(Of Bold)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(workParagraphMarkRunProperties.GetFirstChild(Of BoldComplexScript), answerParagraphMarkRunProperties.GetFirstChild(Of BoldComplexScript)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(workParagraphMarkRunProperties.GetFirstChild(Of Caps), answerParagraphMarkRunProperties.GetFirstChild(Of Caps)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(workParagraphMarkRunProperties.GetFirstChild(Of SmallCaps), answerParagraphMarkRunProperties.GetFirstChild(Of SmallCaps)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(workParagraphMarkRunProperties.GetFirstChild(Of FontSize), answerParagraphMarkRunProperties.GetFirstChild(Of FontSize)) Then
                Return False
            End If

            'タブ位置
            If Not IsSameTabs(workParagraphProperties.Tabs, answerParagraphProperties.Tabs) Then
                Return False
            End If

            'リンクの参照先が同じであること
            Dim workText As String = Me.GetText(workParagraph.GetFirstChild(Of Hyperlink))
            Dim answerText As String = Me.GetText(answerParagraph.GetFirstChild(Of Hyperlink))

            ' The visible text of each entry's first Hyperlink is compared, not its anchor target.
            If Not workText.Equals(answerText) Then
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' 目次に該当するパラグラフを連続で取得
    ''' </summary>
    ''' <param name="startParagraph"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMokujiParagraphs(ByVal startParagraph As Paragraph) As IEnumerable(Of Paragraph)
        Dim results As New List(Of Paragraph)
        Dim checkParagraph As Paragraph = startParagraph
        ' The loop stops at the first paragraph without a Hyperlink child, and a start paragraph
        ' without one yields an empty list. Each sibling it moves to is tested, so a paragraph
        ' must follow the last entry.
        Do Until (checkParagraph.GetFirstChild(Of Wordprocessing.Hyperlink)() Is Nothing)
            results.Add(checkParagraph)
            checkParagraph = checkParagraph.NextSibling(Of Paragraph)()
        Loop

        Return results
    End Function

    ''' <summary>
    ''' タブ位置が同じであることを確認
    ''' </summary>
    ''' <param name="work"></param>
    ''' <param name="answer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameTabs(ByVal work As Tabs, ByVal answer As Tabs) As Boolean
        ' Both absent counts as the same.
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        Dim workTabStops As IEnumerable(Of TabStop) = work.Elements(Of TabStop)()
        Dim answerTabStops As IEnumerable(Of TabStop) = answer.Elements(Of TabStop)()

        ' Tab stops are paired by list position and compared by kind (Val) and leader; their
        ' Position attribute is not compared.
        If workTabStops.Count <> answerTabStops.Count Then
            Return False
        End If

        For i As Integer = 0 To workTabStops.Count - 1
            Dim workTabStop As TabStop = workTabStops(i)
            Dim answerTabStop As TabStop = answerTabStops(i)

            If Not IsSameVal_OpenXmlSimpleType(workTabStop.Val, answerTabStop.Val) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(workTabStop.Leader, answerTabStop.Leader) Then
                Return False
            End If

        Next

        Return True
    End Function

End Class
