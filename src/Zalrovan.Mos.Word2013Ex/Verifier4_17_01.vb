' Compares the index built in the work document with the one in the answer document, paragraph by
' paragraph. VerifyInner takes the paragraph after the heading in each document and passes it to
' GetSakuinParagraphs to collect the entry paragraphs. It requires equal counts. For each pair at
' the same position, it then requires equal bold, complex-script bold, caps, small caps and font
' size on the paragraph mark, equal tab stops through IsSameTabs, and equal text. The first
' difference returns False.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.VerifierHelper
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const SakuinText As String = "索引"

    ''' <summary>検定処理</summary>
    Protected Overrides Function VerifyInner() As Boolean
        '「索引」の直下の段落を取得します。
        Dim workSakuinParagraph As Paragraph = WorkDocument.GetParagraph(SakuinText, False, False, True).NextSibling(Of Paragraph)()
        Dim answerSakuinParagraph As Paragraph = AnswerDocument.GetParagraph(SakuinText, False, False, True).NextSibling(Of Paragraph)()

        ' Only the work side is checked for Nothing; the answer document must have a paragraph
        ' after its heading.
        If workSakuinParagraph Is Nothing Then
            Return False
        End If

        ' GetSakuinParagraphs skips its argument, so collection starts two paragraphs after the
        ' heading, and the paragraph right after the heading is never compared.
        Dim workSakuinParagraphs As IEnumerable(Of Paragraph) = Me.GetSakuinParagraphs(workSakuinParagraph)
        Dim answerSakuinParagraphs As IEnumerable(Of Paragraph) = Me.GetSakuinParagraphs(answerSakuinParagraph)

        '1. 結果文書に索引が存在しない場合、失敗とします。
        If workSakuinParagraphs.Count = 0 Then
            Return False
        End If

        '2. 結果文書と正答文書の段落数を比較し、数が異なる場合は失敗とします。
        If workSakuinParagraphs.Count <> answerSakuinParagraphs.Count Then
            Return False
        End If

        ' Entries are paired by position, so the same entries in a different order fail.
        For i As Integer = 0 To workSakuinParagraphs.Count - 1
            Dim workSakuinItemParagraph As Paragraph = workSakuinParagraphs(i)
            ' ParagraphProperties and its mark run properties are dereferenced directly, so every
            ' entry paragraph in both documents must have them.
            Dim workSakuinItemParagraphProperties As ParagraphProperties = workSakuinItemParagraph.ParagraphProperties
            Dim workSakuinItemParagraphMarkRunProperties As ParagraphMarkRunProperties = workSakuinItemParagraphProperties.ParagraphMarkRunProperties

            Dim answerSakuinItemParagraph As Paragraph = answerSakuinParagraphs(i)
            Dim answerSakuinItemParagraphProperties As ParagraphProperties = answerSakuinItemParagraph.ParagraphProperties
            Dim answerSakuinItemParagraphMarkRunProperties As ParagraphMarkRunProperties = answerSakuinItemParagraphProperties.ParagraphMarkRunProperties

            '3. 段落内の太字設定が正答文書と異なる場合は失敗とします。
            If Not Me.IsSameVal_OpenXmlLeafElement(Of Bold)( _
                workSakuinItemParagraphMarkRunProperties.GetFirstChild(Of Bold)(), _
                answerSakuinItemParagraphMarkRunProperties.GetFirstChild(Of Bold)()) Then
                Return False
            End If

            '4. 段落内のスタイル（太字）が正答文書と異なる場合は失敗とします。
            If Not Me.IsSameVal_OpenXmlLeafElement(Of BoldComplexScript)( _
                workSakuinItemParagraphMarkRunProperties.GetFirstChild(Of BoldComplexScript)(), _
                answerSakuinItemParagraphMarkRunProperties.GetFirstChild(Of BoldComplexScript)()) Then
                Return False
            End If

            '5. 段落内の文字の大文字化設定が正答文書と異なる場合は失敗とします。
            If Not Me.IsSameVal_OpenXmlLeafElement(Of Caps)( _
                workSakuinItemParagraphMarkRunProperties.GetFirstChild(Of Caps)(), _
                answerSakuinItemParagraphMarkRunProperties.GetFirstChild(Of Caps)()) Then
                Return False
            End If

            '6. 段落内の文字のスモールキャップス設定が正答文書と異なる場合は失敗とします。
            If Not Me.IsSameVal_OpenXmlLeafElement(Of SmallCaps)( _
                workSakuinItemParagraphMarkRunProperties.GetFirstChild(Of SmallCaps)(), _
                answerSakuinItemParagraphMarkRunProperties.GetFirstChild(Of SmallCaps)()) Then
                Return False
            End If

            '7. 段落内の文字のフォントサイズ設定が正答文書と異なる場合は失敗とします。
            If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSize)( _
                workSakuinItemParagraphMarkRunProperties.GetFirstChild(Of FontSize)(), _
                answerSakuinItemParagraphMarkRunProperties.GetFirstChild(Of FontSize)()) Then
                Return False
            End If

            '8. 段落内のタブの設定が正答文書と異なる場合は失敗とします。
            If Not Me.IsSameTabs(workSakuinItemParagraphProperties.Tabs, answerSakuinItemParagraphProperties.Tabs) Then
                Return False
            End If

            '9. 段落内のテキストが正答文書と異なる場合は失敗とします。
            If Not String.Equals(Me.GetText(workSakuinItemParagraph), Me.GetText(answerSakuinItemParagraph)) Then
                Return False
            End If
        Next


        Return True
    End Function

    ''' <summary>索引段落一覧を取得する。</summary>
    ''' <param name="startParagraph">
    ''' 開始段落（ここに指定する段落の次の段落を基点とします。）
    ''' </param>
    ''' <returns>索引段落一覧</returns>
    Private Function GetSakuinParagraphs(ByVal startParagraph As Paragraph) As IEnumerable(Of Paragraph)
        Dim result As New List(Of Paragraph)
        Dim work As Paragraph = startParagraph

        ' The start paragraph itself is excluded; the first candidate is its next sibling
        ' paragraph.
        work = work.NextSibling(Of Paragraph)()

        '索引の段落は必ず途中にフィールドコードを含まない段落が1つ以上存在するため、
        'それらの段落を取得して結果を返却します。
        Do Until work.Descendants(Of Text).FirstOrDefault() Is Nothing _
                    OrElse (work.Descendants(Of FieldChar).FirstOrDefault() IsNot Nothing _
                            AndAlso work.Descendants(Of FieldChar).FirstOrDefault().FieldCharType.Value = FieldCharValues.End)
            ' Collection stops at the first paragraph with no Text descendants, or whose first
            ' FieldChar is an end marker. For example, entries A, B and C followed by the
            ' paragraph holding the end marker give three paragraphs. A paragraph whose first
            ' FieldChar is a begin or separate marker is still collected.
            result.Add(work)
            work = work.NextSibling(Of Paragraph)()
        Loop

        Return result
    End Function

    ''' <summary>
    ''' タブの設定が一致するか検証する
    ''' </summary>
    ''' <param name="work">workのタブ</param>
    ''' <param name="answer">answerのタブ</param>
    ''' <returns>結果</returns>
    Private Function IsSameTabs(ByVal work As Tabs, ByVal answer As Tabs) As Boolean

        'null同士ならtrue
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        '片方のみnullならfalse
        If work Is Nothing OrElse answer Is Nothing Then
            ' Tabs present on one side only counts as a difference.
            Return False
        End If

        Dim workTabStops As IEnumerable(Of TabStop) = work.Elements(Of TabStop)()
        Dim answerTabStops As IEnumerable(Of TabStop) = answer.Elements(Of TabStop)()

        '個数が異なるならfalse
        If workTabStops.Count <> answerTabStops.Count Then
            ' Different numbers of stops fail before any pairwise comparison.
            Return False
        End If

        ' Stops are paired by position, so the same stops listed in a different order do not
        ' match.
        For i As Integer = 0 To workTabStops.Count - 1
            Dim workTabStop As TabStop = workTabStops(i)
            Dim answerTabStop As TabStop = answerTabStops(i)

            '位置設定が異なる場合はfalse
            If Not Me.IsSameVal_OpenXmlSimpleType(workTabStop.Val, answerTabStop.Val) Then
                ' TabStop.Val holds the alignment kind, such as left, right or decimal, and Leader
                ' holds the fill character; the stop's Position attribute is not compared.
                Return False
            End If

            '種類が異なる場合はfalse
            If Not Me.IsSameVal_OpenXmlSimpleType(workTabStop.Leader, answerTabStop.Leader) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
