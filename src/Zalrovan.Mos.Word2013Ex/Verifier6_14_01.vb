' Compares the block of paragraphs after a heading paragraph in the work document with the same
' block in the answer document. VerifyInner finds the heading in each document, and
' GetMokujiParagraphs gathers the consecutive paragraphs after it that hold a hyperlink.
' VerifyInner then requires equal counts and, pair by pair, the same paragraph-mark formatting,
' tab stops and hyperlink text, with IsSameTabs doing the tab part.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

''' <summary>
''' 「総合演習２」の7章の確認処理を行う WordprocessingDocumentVerifier をあらわします。
''' </summary>
Public Class Verifier6_14_01
  Inherits AbstractWordprocessingDocumentVerifier

  '挿入位置の指定
  Private Const MokujiText As String = "表と画像"

  Protected Overrides Function VerifyInner() As Boolean

    '目次が挿入されているか
    Dim workInsertPoint = Me.WorkDocument.GetParagraph(MokujiText, False, False, True)
    Dim answerInsertPoint = Me.AnswerDocument.GetParagraph(MokujiText, False, False, True)

    ' 作業の目次を探す
    Dim workStartParagraph = workInsertPoint.NextSibling(Of Wordprocessing.Paragraph)
    Dim answerStartParagraph = answerInsertPoint.NextSibling(Of Wordprocessing.Paragraph)

    If workStartParagraph Is Nothing Then
      Return False
    End If

    ' Both lists are built by the same rule, so entry i of the work list is paired with entry i of
    ' the answer list in the loop below.
    Dim workMokujiParagraphs = Me.GetMokujiParagraphs(workStartParagraph)
    Dim answerMokujiParagraphs = Me.GetMokujiParagraphs(answerStartParagraph)

    ' 段落数の確認
    If workMokujiParagraphs.Count <> answerMokujiParagraphs.Count Then
      Return False
    End If

    ' 段落数分ループする
    For i As Integer = 0 To workMokujiParagraphs.Count - 1
      Dim workMokujiParagraph = workMokujiParagraphs(i)
      ' Formatting is read from ParagraphMarkRunProperties, the properties of each paragraph's
      ' mark, not from the runs inside the paragraph.
      Dim workPpmrp = workMokujiParagraph.ParagraphProperties.ParagraphMarkRunProperties

      Dim answerMokujiParagraph = answerMokujiParagraphs(i)
      Dim answerPpmrp = answerMokujiParagraph.ParagraphProperties.ParagraphMarkRunProperties

      '太字の確認
      If Not Me.IsSameVal_OpenXmlLeafElement(
        workPpmrp.GetFirstChild(Of Wordprocessing.Bold),
        answerPpmrp.GetFirstChild(Of Wordprocessing.Bold)) Then
        Return False
      End If
      '複合太字の確認
      If Not Me.IsSameVal_OpenXmlLeafElement(
        workPpmrp.GetFirstChild(Of Wordprocessing.BoldComplexScript),
        answerPpmrp.GetFirstChild(Of Wordprocessing.BoldComplexScript)) Then
        Return False
      End If
      ' すべて大文字の確認
      If Not Me.IsSameVal_OpenXmlLeafElement(
        workPpmrp.GetFirstChild(Of Wordprocessing.Caps),
        answerPpmrp.GetFirstChild(Of Wordprocessing.Caps)) Then
        Return False
      End If
      ' スモールキャップスの確認
      If Not Me.IsSameVal_OpenXmlLeafElement(
        workPpmrp.GetFirstChild(Of Wordprocessing.SmallCaps),
        answerPpmrp.GetFirstChild(Of Wordprocessing.SmallCaps)) Then
        Return False
      End If
      '文字のサイズの確認
      If Not Me.IsSameVal_OpenXmlLeafElement(
        workPpmrp.GetFirstChild(Of Wordprocessing.FontSize),
        answerPpmrp.GetFirstChild(Of Wordprocessing.FontSize)) Then
        Return False
      End If

      'タブとリーダーの確認
      If Not Me.IsSameTabs(workMokujiParagraph.ParagraphProperties.Tabs,
                           answerMokujiParagraph.ParagraphProperties.Tabs) Then
        Return False
      End If

      ' ハイパーリンクの表示テキスト
      Dim workLink = workMokujiParagraph.GetFirstChild(Of Wordprocessing.Hyperlink)
      Dim answerLink = answerMokujiParagraph.GetFirstChild(Of Wordprocessing.Hyperlink)
      ' GetText is inherited; the texts must be exactly equal, and only the first direct Hyperlink
      ' child of each paragraph is compared.
      If Not Me.GetText(workLink).Equals(Me.GetText(answerLink)) Then
        Return False
      End If
    Next

    Return True
  End Function

  ''' <summary>
  ''' 目次の段落を構成する段落一覧を取得する
  ''' </summary>
  ''' <param name="startParagraph">目次の先頭段落</param>
  Private Function GetMokujiParagraphs(startParagraph As Wordprocessing.Paragraph) As IEnumerable(Of Wordprocessing.Paragraph)

    ' 段落一覧
    Dim paragraphs As New List(Of Wordprocessing.Paragraph)

    ' The start paragraph itself counts as the first entry, unlike the index search, which skips
    ' it.
    ' 目次の先頭段落から取得する
    Dim currentParagraph = startParagraph

    ' 目次は意味のない文字列であるため、段落内にテキストがあるかどうか(ハイパーリンクが存在するかどうか)でループを抜ける
    While Not currentParagraph.GetFirstChild(Of Wordprocessing.Hyperlink) Is Nothing
      ' Only direct Hyperlink children count, so a paragraph with none, or with a link nested
      ' deeper, ends the list; for example, paragraphs link, link, plain after the heading give
      ' two entries.
      paragraphs.Add(currentParagraph)
      currentParagraph = currentParagraph.NextSibling(Of Wordprocessing.Paragraph)
    End While


    Return paragraphs
  End Function

  Private Function IsSameTabs(work As Wordprocessing.Tabs,
                              answer As Wordprocessing.Tabs) As Boolean

    If work Is Nothing AndAlso answer Is Nothing Then
      Return True
    End If

    ' Tab stops are paired by their order under each Tabs element, so the same stops in a
    ' different order fail.
    Dim workTabStops = work.Elements(Of Wordprocessing.TabStop)
    Dim answerTabStops = answer.Elements(Of Wordprocessing.TabStop)

    If workTabStops.Count <> answerTabStops.Count Then
      Return False
    End If

    For i As Integer = 0 To workTabStops.Count - 1
      Dim wts = workTabStops(i)
      Dim ats = answerTabStops(i)

      ' Val is the stop's alignment kind and Leader its fill character; the stop's Position is not
      ' part of this comparison.
      If Not Me.IsSameVal_OpenXmlSimpleType(wts.Val, ats.Val) Then
        Return False
      End If

      If Not Me.IsSameVal_OpenXmlSimpleType(wts.Leader, ats.Leader) Then
        Return False
      End If
    Next

    Return True
  End Function
End Class
