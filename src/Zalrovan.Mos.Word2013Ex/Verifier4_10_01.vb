' Verifies an inserted table of contents by comparing it with the answer document. In both
' documents, the paragraph after the heading is the starting point. GetMokujiParagraphs collects
' the run of paragraphs that start with a hyperlink. The two lists must match in count, and then
' pair by pair in paragraph-mark bold, caps, small caps and size, in tab stops through IsSameTabs,
' and in hyperlink text.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4-10 目次を挿入する
''' </summary>
Public Class Verifier4_10_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MokujiText As String = "目次"

    Protected Overrides Function VerifyInner() As Boolean
        '「目次」見出しの次の段落にデフォルトの目次が挿入
        Dim mokujiParagraph = WorkDocument.GetParagraph(MokujiText, False, False, True)
        ' NextSibling(Of Paragraph) returns the next sibling that is a Paragraph, skipping other
        ' element types in between, and gives Nothing at the end.
        Dim wp = mokujiParagraph.NextSibling(Of Paragraph)()
        Dim ap = AnswerDocument.GetParagraph(MokujiText, False, False, True).NextSibling(Of Paragraph)()

        ' Only the work side is tested for Nothing. The answer document's next paragraph is used
        ' as it is.
        If wp Is Nothing Then
            'デフォルトの目次が作成されていない
            Return False
        End If

        '参考資料と同じ段落数になっている（目次の更新時にページ番号を含める段落数）
        Dim wpsArr = GetMokujiParagraphs(wp)
        Dim apsArr = GetMokujiParagraphs(ap)

        ' A count mismatch fails before any per-entry check. For example, 5 work entries against 6
        ' answer entries returns False at once.
        If wpsArr.Count <> apsArr.Count Then
            '段落数が異なっている
            Return False
        End If

        ' Entries are paired by position, so the work list and the answer list must keep the same
        ' order.
        For i As Integer = 0 To wpsArr.Count - 1
            Dim wps As Paragraph = wpsArr(i)
            Dim wpsPPr = wps.ParagraphProperties
            Dim wpsRPr = wpsPPr.ParagraphMarkRunProperties

            Dim aps As Paragraph = apsArr(i)
            Dim apsPPr = aps.ParagraphProperties
            Dim apsRPr = apsPPr.ParagraphMarkRunProperties

            '段落記号の書式の検証
            '・書式として、「太字」「英小文字」「英大文字」「大文字」「フォント サイズ」
            If Not IsSameVal_OpenXmlLeafElement(wpsRPr.GetFirstChild(Of Bold), apsRPr.GetFirstChild(Of Bold)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(wpsRPr.GetFirstChild(Of BoldComplexScript), apsRPr.GetFirstChild(Of BoldComplexScript)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(wpsRPr.GetFirstChild(Of Caps), apsRPr.GetFirstChild(Of Caps)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(wpsRPr.GetFirstChild(Of SmallCaps), apsRPr.GetFirstChild(Of SmallCaps)) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(wpsRPr.GetFirstChild(Of FontSize), apsRPr.GetFirstChild(Of FontSize)) Then
                Return False
            End If

            'タブ位置の書式を比較
            If Not IsSameTabs(wpsPPr.Tabs, apsPPr.Tabs) Then
                Return False
            End If

            '各段落の項目が変わっていないことを確認（リンク先が変わっていないことを確認）
            '変更が入っていそうなテキスト内容と該当Hyperlink内Textを取得する
            Dim wpsText = GetText(wps.GetFirstChild(Of Hyperlink))
            Dim apsText = GetText(aps.GetFirstChild(Of Hyperlink))
            ' The texts are compared exactly, so any change in an entry's wording fails.
            If Not wpsText.Equals(apsText) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 目次の段落リストを取得します。
    ''' </summary>
    Private Function GetMokujiParagraphs(ByVal startParagraph As Paragraph) As IEnumerable(Of Paragraph)
        ' Walks forward from the start paragraph and stops at the first paragraph without a direct
        ' Hyperlink child. The entries are therefore the consecutive run of linked paragraphs. If
        ' the start paragraph has none, the list is empty.
        Dim ret As New List(Of Paragraph)
        Dim p As Paragraph = startParagraph
        While p.GetFirstChild(Of Hyperlink)() IsNot Nothing
            ret.Add(p)
            p = p.NextSibling(Of Paragraph)()
        End While
        Return ret
    End Function

    ''' <summary>
    ''' タブ設定の比較結果を返します。
    ''' </summary>
    Private Function IsSameTabs(ByVal work As Tabs, ByVal answer As Tabs) As Boolean
        ' When both sides are Nothing, the tab settings count as equal.
        If work Is Nothing AndAlso answer Is Nothing Then
            'どちらにも定義がない場合
            Return True
        End If
        Dim workTabs = work.Elements(Of TabStop)()
        Dim answerTabs = answer.Elements(Of TabStop)()
        ' Stops are paired by index, so the same stops in a different order do not match.
        If workTabs.Count <> answerTabs.Count Then
            'タブ数が異なる場合
            Return False
        End If
        For i As Integer = 0 To workTabs.Count - 1
            Dim wt As TabStop = workTabs(i)
            Dim at As TabStop = answerTabs(i)
            '種類が異なる場合
            If Not IsSameVal_OpenXmlSimpleType(wt.Val, at.Val) Then
                Return False
            End If
            '種類は一致していても、リーダーが異なる場合
            If Not IsSameVal_OpenXmlSimpleType(wt.Leader, at.Leader) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
