' Compares the block of paragraphs after a heading paragraph in the work document with the same
' block in the answer document. GetSakuinParagraphs starts one paragraph past the paragraph after
' the heading. It keeps paragraphs that have no text or whose first field character closes a
' field. VerifyInner then requires a non-empty work list, equal counts, and for each pair matching
' paragraph-mark formatting, tab stops and full paragraph text.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core


''' <summary>
''' 「総合演習２」の8章の確認処理を行う WordprocessingDocumentVerifier をあらわします。
''' </summary>
Public Class Verifier6_15_01
  Inherits AbstractWordprocessingDocumentVerifier

  '挿入位置の指定
  Private Const SakuinText As String = "参考文献"

  Protected Overrides Function VerifyInner() As Boolean


    '索引が挿入されているか
    Dim workInsertPoint = Me.WorkDocument.GetParagraph(SakuinText, False, False, True)
    Dim answerInsertPoint = Me.AnswerDocument.GetParagraph(SakuinText, False, False, True)

    ' 作業の索引を探す
    Dim workStartParagraph = workInsertPoint.NextSibling(Of Wordprocessing.Paragraph)
    Dim answerStartParagraph = answerInsertPoint.NextSibling(Of Wordprocessing.Paragraph)

    If workStartParagraph Is Nothing Then
      Return False
    End If

    ' The same rule builds both lists, so the loop below pairs the answer's i-th paragraph with
    ' the work's i-th paragraph.
    Dim workSakuinParagraphs = Me.GetSakuinParagraphs(workStartParagraph)
    Dim answerSakuinParagraphs = Me.GetSakuinParagraphs(answerStartParagraph)

    ' 段落数の確認

    ' search for actual index
    If workSakuinParagraphs.Count = 0 Then
      ' An empty work list fails even when the answer list is also empty, a case the count
      ' comparison alone would accept.
      Return False
    End If

    If workSakuinParagraphs.Count <> answerSakuinParagraphs.Count Then
      Return False
    End If

    ' 段落数分ループする
    For i As Integer = 0 To workSakuinParagraphs.Count - 1
      Dim workSakuinParagraph = workSakuinParagraphs(i)
      ' Formatting comes from each paragraph's mark run properties, not from the runs inside the
      ' paragraph.
      Dim workPpmrp = workSakuinParagraph.ParagraphProperties.ParagraphMarkRunProperties

      Dim answerSakuinParagraph = answerSakuinParagraphs(i)
      Dim answerPpmrp = answerSakuinParagraph.ParagraphProperties.ParagraphMarkRunProperties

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
      If Not Me.IsSameTabs(workSakuinParagraph.ParagraphProperties.Tabs,
                        answerSakuinParagraph.ParagraphProperties.Tabs) Then
        Return False
      End If

      ' 段落内の文字列を比較する
      ' Hyperlinkがない場合は、Hyperlinkのテキストを比較していないため、段落全体で文字比較をおこなう

      If String.Equals(GetText(workSakuinParagraph), GetText(answerSakuinParagraph)) = False Then
        Return False
      End If

    Next

    Return True
  End Function

  ''' <summary>
  ''' The paragraph passed in is skipped: collection starts at its next sibling, so the paragraph
  ''' directly after the heading is never part of the list.
  ''' </summary>
  Private Function GetSakuinParagraphs(startParagraph As Wordprocessing.Paragraph) As IEnumerable(Of Wordprocessing.Paragraph)

    ' 段落一覧
    Dim paragraphs As New List(Of Wordprocessing.Paragraph)

    ' 段落を索引の直前の段落の次から探す
    Dim currentParagraph = startParagraph.NextSibling(Of Wordprocessing.Paragraph)

    ' 索引は意味のない文字列であるため、段落内にテキストがあるかどうかでループを抜ける
    ' [NOTE] 行末に手動改行が挿入されているケースを考慮
    While (currentParagraph.Descendants(Of Wordprocessing.Text).FirstOrDefault Is Nothing) OrElse
      (Not currentParagraph.Descendants(Of Wordprocessing.FieldChar).FirstOrDefault Is Nothing AndAlso
       currentParagraph.Descendants(Of Wordprocessing.FieldChar).FirstOrDefault.FieldCharType.Value = Wordprocessing.FieldCharValues.[End])
      ' For example, an empty paragraph is kept, and a paragraph with text whose first FieldChar
      ' is an End is kept. The first paragraph with text whose first FieldChar is missing, Begin
      ' or Separate stops the scan and is not included.
      paragraphs.Add(currentParagraph)
      currentParagraph = currentParagraph.NextSibling(Of Wordprocessing.Paragraph)
    End While

    Return paragraphs
  End Function

  ''' <summary>
  ''' Two missing tab collections count as equal; otherwise stops are paired by their order and each
  ''' pair must agree on Val and Leader, with Position not compared.
  ''' </summary>
  Private Function IsSameTabs(ByVal work As Wordprocessing.Tabs, _
                              ByVal answer As Wordprocessing.Tabs) As Boolean

    If work Is Nothing AndAlso answer Is Nothing Then
      Return True
    End If

    Dim workTabStops = work.Elements(Of Wordprocessing.TabStop)
    Dim answerTabStops = answer.Elements(Of Wordprocessing.TabStop)

    If workTabStops.Count <> answerTabStops.Count Then
      Return False
    End If

    For i As Integer = 0 To workTabStops.Count - 1
      Dim wts = workTabStops(i)
      Dim ats = answerTabStops(i)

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
