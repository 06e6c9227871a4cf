' Verifies the styling of the horizontal-scroll shape by comparing the work and answer documents.
' Both shapes are found with the same first-match search over body drawings. The checks then run
' in sequence: VML shape type Id, the text box's paragraph count and text, and the scheme colours
' of the shape style's line, fill, effect and font references. A missing element on the work side
' or the first differing value returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports Wps = DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Vml
Imports Zalrovan.Mos.Core

''' <summary>
''' 図形に枠線の「太線／線種／実線」スタイルを設定する
''' </summary>
Public Class Verifier3_16_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		Dim wDrw = GetHorizontalScrollDrawing(WorkDocument)
		If wDrw Is Nothing Then Return False
		Dim aDrw = GetHorizontalScrollDrawing(AnswerDocument)

		Dim wST = wDrw.Parent.Parent.Descendants(Of Shapetype).FirstOrDefault()
		If wST Is Nothing Then Return False
		Dim aST = aDrw.Parent.Parent.Descendants(Of Shapetype).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wST.Id, aST.Id) Then Return False

		Dim wTC = wDrw.Descendants(Of W.TextBoxContent).FirstOrDefault()
		If wTC Is Nothing Then Return False
		Dim aTC = aDrw.Descendants(Of W.TextBoxContent).FirstOrDefault()

		' Counts must match first, so the indexed loop below can read both text boxes' paragraphs
		' at the same positions without running past either list.
		Dim wBoxCount = wTC.Elements(Of W.Paragraph)().Count
		Dim aBoxCount = aTC.Elements(Of W.Paragraph)().Count
		If wBoxCount <> aBoxCount Then Return False
		For idx As Integer = 0 To wBoxCount - 1
			Dim wbp = wTC.Elements(Of W.Paragraph)()(idx)
			Dim abp = aTC.Elements(Of W.Paragraph)()(idx)
			' Compares the full inner text of each paragraph pair by position, so the same texts
			' in a different order still fail.
			If Not abp.InnerText.Equals(wbp.InnerText) Then Return False
		Next

		Dim wStyle = wDrw.Descendants(Of Wps.ShapeStyle).FirstOrDefault()
		If wStyle Is Nothing Then Return False
		Dim aStyle = aDrw.Descendants(Of Wps.ShapeStyle).FirstOrDefault()

		' Only the style's direct line-reference child is used, and only its scheme colour is
		' compared, not any width or dash setting.
		Dim wLine = wStyle.Elements(Of LineReference).FirstOrDefault()
		If wLine Is Nothing Then Return False
		Dim aLine = aStyle.Elements(Of LineReference).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wLine.SchemeColor.Val, aLine.SchemeColor.Val) Then Return False

		Dim wFill = wStyle.Elements(Of FillReference).FirstOrDefault()
		If wFill Is Nothing Then Return False
		Dim aFill = aStyle.Elements(Of FillReference).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wFill.SchemeColor.Val, aFill.SchemeColor.Val) Then Return False

		Dim wEffect = wStyle.Elements(Of EffectReference).FirstOrDefault()
		If wEffect Is Nothing Then Return False
		Dim aEffect = aStyle.Elements(Of EffectReference).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wEffect.SchemeColor.Val, aEffect.SchemeColor.Val) Then Return False

		Dim wFont = wStyle.Elements(Of FontReference).FirstOrDefault()
		If wFont Is Nothing Then Return False
		Dim aFont = aStyle.Elements(Of FontReference).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wFont.SchemeColor.Val, aFont.SchemeColor.Val) Then Return False

		' OOXML的には、枠線の色や太さの他、実線の指定は有った方がいい気がするが
		' 標準で実線らしい。
		' 「点線を指定する場合は効果の適用対象が異なるので、実線の事を心配する必要はない
		' ので、この項目については確認しなくても良いと思われる。」とある、つまり省略。

		Return True
	End Function

	''' <summary>
	''' Returns the first body drawing, in document order, that contains a horizontal-scroll preset
	''' geometry, or Nothing when no drawing does.
	''' </summary>
	Private Function GetHorizontalScrollDrawing(document As WordprocessingDocument) As W.Drawing

		For Each wpDrw In document.Body.Descendants(Of W.Drawing)()
			Dim geom = wpDrw.Descendants(Of PresetGeometry)()
			Dim pg = geom.Where(Function(p) p.Preset.Value = ShapeTypeValues.HorizontalScroll).FirstOrDefault()
			If pg Is Nothing Then Continue For
			Return wpDrw
		Next

		Return Nothing
	End Function

End Class
