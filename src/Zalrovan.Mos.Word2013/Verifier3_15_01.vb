' Compares the horizontal-scroll shape in the work document with the one in the answer document.
' On each side the shape is the first drawing whose preset geometry is a horizontal scroll. From
' it the code reads, in turn, the VML shape type Id, the anchor's horizontal and vertical
' reference frame and alignment, and the extent's width and height. The first mismatch returns
' False, and so does an absent shape, shape type, anchor or position element on the work side.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports Wp = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Vml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' 図形の配置と大きさを検査する
''' </summary>
Public Class Verifier3_15_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		Dim wDrw = GetHorizontalScrollDrawing(WorkDocument)
		If wDrw Is Nothing Then Return False
		Dim aDrw = GetHorizontalScrollDrawing(AnswerDocument)

		' The search starts two levels above the drawing, so the VML shape type is found even when
		' it is not inside the drawing element itself.
		Dim wST = wDrw.Parent.Parent.Descendants(Of Shapetype).FirstOrDefault()
		If wST Is Nothing Then Return False
		Dim aST = aDrw.Parent.Parent.Descendants(Of Shapetype).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wST.Id, aST.Id) Then Return False

		Dim wA = wDrw.Descendants(Of Wp.Anchor).FirstOrDefault()
		If wA Is Nothing Then Return False
		Dim aA = aDrw.Descendants(Of Wp.Anchor).FirstOrDefault()

		' 水平位置を確認
		Dim wHP = wA.Descendants(Of Wp.HorizontalPosition).FirstOrDefault()
		If wHP Is Nothing Then Return False
		Dim aHP = aA.Descendants(Of Wp.HorizontalPosition).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wHP.RelativeFrom, aHP.RelativeFrom) Then Return False
		If Not IsSameVal_OpenXmlLeafElement(wHP.HorizontalAlignment, aHP.HorizontalAlignment) Then Return False

		' 垂直位置を確認
		Dim wVP = wA.Descendants(Of Wp.VerticalPosition).FirstOrDefault()
		If wVP Is Nothing Then Return False
		Dim aVP = aA.Descendants(Of Wp.VerticalPosition).FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wVP.RelativeFrom, aVP.RelativeFrom) Then Return False
		If Not IsSameVal_OpenXmlLeafElement(wVP.VerticalAlignment, aVP.VerticalAlignment) Then Return False

		' 図形の大きさ確認
		Dim wE = wA.Descendants(Of Wp.Extent)().FirstOrDefault()
		Dim aE = aA.Descendants(Of Wp.Extent)().FirstOrDefault()
		If Not IsSameVal_OpenXmlSimpleType(wE.Cx, aE.Cx) Then Return False
		' The height comparison passes an extra argument that the width comparison does not.
		If Not IsSameVal_OpenXmlSimpleType(wE.Cy, aE.Cy, 1000) Then Return False

		Return True
	End Function

	''' <summary>
	''' Walks every drawing in the body in document order and returns the first one whose
	''' descendants include a horizontal-scroll preset geometry, or Nothing when none matches.
	''' </summary>
	Private Function GetHorizontalScrollDrawing(document As WordprocessingDocument) As W.Drawing

		For Each wpDrw In document.Body.Descendants(Of W.Drawing)()
			Dim geom = wpDrw.Descendants(Of PresetGeometry)()
			Dim pg = geom.Where(Function(p) As Boolean
													Return p.Preset.Value = ShapeTypeValues.HorizontalScroll
												End Function).FirstOrDefault()
			If pg Is Nothing Then Continue For
			Return wpDrw
		Next

		Return Nothing
	End Function

End Class
