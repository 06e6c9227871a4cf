Imports DocumentFormat.OpenXml.Wordprocessing
Imports Dr = DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports Zalrovan.Mos.Core

''' <summary>
''' Locates the first shape whose text-box info contains 国宝4城, then checks the paragraphs in that
''' shape's text box. Each paragraph that is neither the title nor blank must resolve to the style
''' named StyleName. The title paragraph's style id must then match the answer document's.
''' </summary>
Public Class Verifier2_23_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' Every non-blank body paragraph in the box must use this style name, not a style id.
	''' </summary>
	Private Const StyleName As String = "説明"

	''' <summary>
	''' 判定処理
	''' </summary>
	''' <returns>判定結果(True:正解 False:不正解)</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Dim shape As Dr.PresetGeometry = Nothing

		' Only the first geometry whose shape's text-box info holds the title is used.
		For Each item In WorkDocument.Body.Descendants(Of Dr.PresetGeometry)()
			Dim ws = item.Ancestors(Of WordprocessingShape)().FirstOrDefault
			If ws Is Nothing Then
				Continue For
			End If

			Dim tbinfo2 = ws.Elements(Of TextBoxInfo2)().FirstOrDefault
			If tbinfo2 IsNot Nothing AndAlso tbinfo2.InnerText.Contains("国宝4城") Then
				shape = item
				Exit For
			End If
		Next

		If shape Is Nothing Then
			Return False
		End If

		Dim anch = shape.Ancestors(Of Anchor)().FirstOrDefault

		' Only the first text box content under the located shape's anchor is checked.
		Dim txtbox = anch.Descendants(Of TextBoxContent)().FirstOrDefault
		For Each item In txtbox.Elements(Of Paragraph)()
			'タイトル文字を除く
			If item.InnerText.Contains("国宝4城") Then
				' Any paragraph containing the title text is skipped, even when it holds other
				' text.
				Continue For
			End If

			'空行はつなげて書く事を許容
			If String.IsNullOrWhiteSpace(item.InnerText) Then
				Continue For
			End If
			Dim st = WorkDocument.GetStyleByParagraph(item)
			If st Is Nothing Then
				Return False
			End If

			' The style's display name is compared, so a different style id with the same name
			' passes.
			If Not StyleName.Equals(st.StyleName.Val.Value) Then
				Return False
			End If
		Next

		'比較の際は、直接書式を無視
		Dim par1 = WorkDocument.GetParagraph("国宝4城", False, False, True)
		Dim par2 = AnswerDocument.GetParagraph("国宝4城", False, False, True)
		' Both documents are searched with the same flags, so the matching title paragraphs are
		' compared.
		If Not IsSameVal_OpenXmlLeafElement(par1.ParagraphProperties.ParagraphStyleId, par2.ParagraphProperties.ParagraphStyleId) Then
			Return False
		End If

		Return True
	End Function
End Class
