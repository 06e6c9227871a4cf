' Compares a rectangle shape that follows a known heading paragraph in the working document with
' the same shape in the answer document. It then checks that the shape's text is not left as an
' ordinary body paragraph. VerifyInner finds the paragraph after the one matching
' BeforeParagraphText in each document. GetRectangleDrawing picks the rectangle drawing from that
' paragraph. The two shapes are compared on style scheme colours, the first run's font sizes and
' the concatenated text box text. A final search of the working document requires every paragraph
' holding that text to lie inside AlternateContent.
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Public Class Verifier1_17_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const BeforeParagraphText As String = "新しい先生をお迎えします！"

	Protected Overrides Function VerifyInner() As Boolean
		Dim workTextParagraph = WorkDocument.GetParagraph(BeforeParagraphText, False, True, True)
		' Adding one to the heading's index selects the paragraph immediately after it;
		' ElementAtOrDefault yields Nothing when the heading is the last paragraph.
		Dim workSpecifiedParagraph = WorkDocument.GetParagraphs().ElementAtOrDefault(WorkDocument.GetParagraphs().IndexOf(workTextParagraph) + 1)
		Dim ansTextParagraph = AnswerDocument.GetParagraph(BeforeParagraphText, False, True, True)
		Dim ansSpecifiedParagraph = AnswerDocument.GetParagraphs().ElementAtOrDefault(AnswerDocument.GetParagraphs().IndexOf(ansTextParagraph) + 1)

		Dim WorkDrawing = GetRectangleDrawing(workSpecifiedParagraph)
		If WorkDrawing Is Nothing Then
			Return False
		End If

		Dim AnsDrawing = GetRectangleDrawing(ansSpecifiedParagraph)

		' スタイルの比較
		Dim WorkDrawingShapeStyle = WorkDrawing.Descendants(Of ShapeStyle)().FirstOrDefault
		If WorkDrawingShapeStyle Is Nothing Then
			Return False
		End If
		Dim AnsDrawingShapeStyle = AnsDrawing.Descendants(Of ShapeStyle)().FirstOrDefault

		' All four style references (line, fill, effect and font) must agree on their scheme
		' colour value for the shapes to match.
		If Not (IsSameVal_OpenXmlSimpleType(WorkDrawingShapeStyle.LineReference.SchemeColor.Val, AnsDrawingShapeStyle.LineReference.SchemeColor.Val) _
			AndAlso IsSameVal_OpenXmlSimpleType(WorkDrawingShapeStyle.FillReference.SchemeColor.Val, AnsDrawingShapeStyle.FillReference.SchemeColor.Val) _
			AndAlso IsSameVal_OpenXmlSimpleType(WorkDrawingShapeStyle.EffectReference.SchemeColor.Val, AnsDrawingShapeStyle.EffectReference.SchemeColor.Val) _
			AndAlso IsSameVal_OpenXmlSimpleType(WorkDrawingShapeStyle.FontReference.SchemeColor.Val, AnsDrawingShapeStyle.FontReference.SchemeColor.Val)) Then
			Return False
		End If

		' Modeling
		Dim WorkTextBoxInfo = WorkDrawing.Descendants(Of TextBoxInfo2)().FirstOrDefault()
		If WorkTextBoxInfo Is Nothing Then
			Return False
		End If
		Dim AnsTextBoxInfo = AnsDrawing.Descendants(Of TextBoxInfo2)().FirstOrDefault()

		' テキストの比較
		'  フォントサイズの比較				        
		Dim WorkRunProperties As RunProperties = WorkTextBoxInfo.TextBoxContent.GetFirstChild(Of Paragraph).GetFirstChild(Of Run).RunProperties
		Dim AnsRunProperties As RunProperties = AnsTextBoxInfo.TextBoxContent.GetFirstChild(Of Paragraph).GetFirstChild(Of Run).RunProperties

		' Both the regular size and the complex-script size, each in half-points, must agree.
		If Not (IsSameVal_OpenXmlLeafElement(WorkRunProperties.GetFirstChild(Of FontSize), AnsRunProperties.GetFirstChild(Of FontSize)) _
			AndAlso IsSameVal_OpenXmlLeafElement(WorkRunProperties.GetFirstChild(Of FontSizeComplexScript), AnsRunProperties.GetFirstChild(Of FontSizeComplexScript))) Then
			Return False
		End If

		'  プレイン フォーマットテキストの比較
		'   まずワードアートの段落が存在する
		If WorkTextBoxInfo.Descendants(Of Paragraph).Count <> 1 Then
			Return False
		End If

		Dim WorkSriParagraph As Paragraph = WorkTextBoxInfo.Descendants(Of Paragraph).FirstOrDefault
		Dim WorkSriParaSB As New StringBuilder
		' Every Text element is concatenated in document order, so text split across runs is
		' compared as one string; runs "AB" and "C" give "ABC".
		For Each WorkSriText In WorkSriParagraph.Descendants(Of Text)()
			WorkSriParaSB.Append(WorkSriText.Text)
		Next
		' プレインフォーマット解答オートシェイプの段落に存在するテキスト
		Dim AnsSriParagraph As Paragraph = AnsTextBoxInfo.Descendants(Of Paragraph).FirstOrDefault
		Dim AnsSriParaSB As New StringBuilder
		For Each AnsSriText In AnsSriParagraph.Descendants(Of Text)()
			AnsSriParaSB.Append(AnsSriText.Text)
		Next

		' ワードアートの作業用テキストが描画内の一般段落に存在する
		If Not String.Equals(WorkSriParaSB.ToString(), AnsSriParaSB.ToString()) Then
			Return False
		End If

		Dim paras = WorkDocument.GetParagraphs(WorkSriParaSB.ToString(), False, False, True)
		' A matching paragraph with no AlternateContent ancestor lies outside the shape's
		' alternate-content markup, which means the text still exists as a plain body paragraph.
		If paras.FirstOrDefault(Function(p) p.Ancestors(Of AlternateContent).Count = 0) IsNot Nothing Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' 指定された段落内の四角の図形を返す
	''' </summary>
	Private Function GetRectangleDrawing(ByVal paragraph As Paragraph) As Wordprocessing.Drawing
		' Drawings are tried in document order and the first rectangle wins; Nothing is returned
		' when the paragraph has no rectangle drawing.
		For Each d In paragraph.Descendants(Of Wordprocessing.Drawing)()
			' Any preset geometry descendant counts, so a drawing whose nested geometry includes a
			' rectangle is also accepted.
			Dim PresetGeometry = d.Descendants(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().Where(Function(p) p.Preset.Value = DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Rectangle).FirstOrDefault()
			If PresetGeometry Is Nothing Then
				Continue For
			End If
			Return d
		Next
		Return Nothing
	End Function
End Class
