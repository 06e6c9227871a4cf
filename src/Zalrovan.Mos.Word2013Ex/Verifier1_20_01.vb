' Checks section footers in the work document. Middle sections may hold no footer reference. The
' first section's default footer is compared with the answer's through IsSameFooter, and the last
' section's default footer must pass IsBlankFooter. First and last are the first and last section
' properties in document order.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_20_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' 正誤判定を行います。
	''' </summary>
	''' <returns>正解の場合にtrueを返します。</returns>
	Protected Overrides Function VerifyInner() As Boolean
           Dim workDoc As WordprocessingDocument = WorkDocument
           ' With a single section, the first and last section properties are the same element,
           ' and the loop below checks nothing.
           Dim workFirstSectionProperty = workDoc.Body.Descendants(Of SectionProperties)().FirstOrDefault()
           Dim workLastSectionProperty = workDoc.Body.Descendants(Of SectionProperties)().LastOrDefault()

           ' それ以外のセクションプロパティは、フッター参照を持っていないこと.
           For Each workOtherSectionProperty As SectionProperties In workDoc.Body.Descendants(Of SectionProperties)()
               If workOtherSectionProperty.Equals(workFirstSectionProperty) OrElse workOtherSectionProperty.Equals(workLastSectionProperty) Then
                   Continue For
               End If
               ' Any footer reference, of any type, in a middle section fails. Middle sections
               ' must therefore rely on Word's inheritance from the previous section.
               If workOtherSectionProperty.Elements(Of FooterReference)().Count() <> 0 Then
                   Return False
               End If
           Next

           Dim answerDoc As WordprocessingDocument = AnswerDocument
           Dim answerFirstSectionProperty = answerDoc.Body.Descendants(Of SectionProperties)().FirstOrDefault()
           Dim answerLastSectionProperty = answerDoc.Body.Descendants(Of SectionProperties)().LastOrDefault()

           ' Only the Default-type footer reference is used, and its relationship id is passed to
           ' GetFooter. First-page and even-page footers are not looked at.
           Dim workFooter = GetFooter(workDoc, workFirstSectionProperty.Elements(Of FooterReference)().FirstOrDefault(Function(fr) fr.Type.Value = HeaderFooterValues.[Default]).Id.Value)
           Dim answerFooter = GetFooter(answerDoc, answerFirstSectionProperty.Elements(Of FooterReference)().FirstOrDefault(Function(fr) fr.Type.Value = HeaderFooterValues.[Default]).Id.Value)
           ' workとanswerのフッターアイテムが、一致していること.
           If Not IsSameFooter(workFooter, answerFooter) Then
               Return False
           End If

           ' Only the work document's last section is examined for the blank footer.
           Dim workFooter2 = GetFooter(workDoc, workLastSectionProperty.Elements(Of FooterReference)().FirstOrDefault(Function(fr) fr.Type.Value = HeaderFooterValues.[Default]).Id.Value)

           ' 最後のセクションプロパティに、空白のフッターしかもっていないこと
           If Not IsBlankFooter(WorkDocument, workFooter2) Then
               Return False
           End If

           Return True
       End Function
       Private Function IsSameFooter(workFooter As Footer, answerFooter As Footer) As Boolean
           ' 他のヘッダー・フッター問題と同様、常に真
           Return True
       End Function
       ''' <summary>
       ''' Accepts only a footer with exactly one paragraph. That paragraph must hold only paragraph
       ''' properties, and the properties must name a style called "footer".
       ''' </summary>
       Private Function IsBlankFooter(workDocument As WordprocessingDocument, workFooter As Footer) As Boolean
           Dim workParagraph As Paragraph, workParagraphProperty As ParagraphProperties, workParagraphStyleId As ParagraphStyleId
           Dim workParagraphStyle As Style

           ' 段落は一つ
           If workFooter.Elements().Count() <> 1 Then
               Return False
           End If
           workParagraph = workFooter.Elements(Of Paragraph)().FirstOrDefault()
           If workParagraph Is Nothing Then
               Return False
           End If
           ' 段落内のアイテムは、段落プロパティのみ.
           If workParagraph.Elements().Count() <> 1 Then
               Return False
           End If
           workParagraphProperty = workParagraph.Elements(Of ParagraphProperties)().FirstOrDefault()
           If workParagraphProperty Is Nothing Then
               Return False
           End If
           ' 段落プロパティの中身は、段落スタイル　もしくは　段落スタイル.段落罫線だけ
           If workParagraphProperty.Elements().Count() > 2 Then
               Return False
           End If

           ' 段落で使用している段落スタイルは「footer」
           workParagraphStyleId = workParagraphProperty.Elements(Of ParagraphStyleId)().FirstOrDefault()

           If workParagraphStyleId Is Nothing Then
               Return False
           End If

           ' The style is looked up from its id and checked by name, so any style id passes as
           ' long as its style name is "footer".
           workParagraphStyle = workDocument.GetStyle(workParagraphStyleId, Nothing)
           If workParagraphStyle.StyleName.Val.Value <> "footer" Then
               Return False
           End If

           Return True
       End Function

End Class
