' Checks a SmartArt diagram: the work file must have exactly one diagram drawing part, and its
' top-level shapes must match the answer's in count and in height. The diagram's graphic frame
' must also sit in the body element directly after the application-steps heading paragraph.
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports A = DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Core

Public Class Verifier2_25_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const TargetObjectUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"

	Protected Overrides Function VerifyInner() As Boolean

		' Zero parts or more than one part fails, so a second diagram added to the document
		' rejects the work.
		If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count() <> 1 Then
			Return False
		End If

		Dim targetPart As DiagramPersistLayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		Dim answerPart As DiagramPersistLayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		Dim wShapeTree As ShapeTree = targetPart.RootElement.Elements(Of ShapeTree)().FirstOrDefault()
		If wShapeTree Is Nothing Then
			Return False
		End If

		'追加されている図形の縦幅を確認
		Dim aShapeTree As ShapeTree = answerPart.RootElement.Elements(Of ShapeTree)().FirstOrDefault()
		Dim addShapes As IEnumerable(Of Shape) = wShapeTree.Elements(Of Shape)()
		Dim ansShapes As IEnumerable(Of Shape) = aShapeTree.Elements(Of Shape)()
		Dim wShapeCount As Integer = addShapes.Count()
		Dim aShapeCount As Integer = ansShapes.Count()
		If wShapeCount <> aShapeCount Then
			Return False
		End If
		' Shapes are paired by position, so the work diagram's shapes must appear in the same
		' order as the answer's.
		For i As Integer = 0 To aShapeCount - 1
			Dim addTransform As A.Transform2D = addShapes(i).Descendants(Of A.Transform2D)().FirstOrDefault()
			Dim ansTransform As A.Transform2D = ansShapes(i).Descendants(Of A.Transform2D)().FirstOrDefault()
			' Cy is the shape height in EMUs, and 300 is passed as the third argument of the base
			' comparison.
			If Not MyBase.IsSameVal_OpenXmlSimpleType(addTransform.Extents.Cy, ansTransform.Extents.Cy, 300) Then
				Return False
			End If
		Next

		'ダイアグラムへのリンク
		Dim linkObj As A.GraphicData = WorkDocument.Body.Descendants(Of A.GraphicData)().FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))
		If linkObj Is Nothing Then
			Return False
		End If
		Dim headingParagraph As Paragraph = WorkDocument.GetParagraph("『渓谷散歩』お申込み手順", True, False, True)
		If headingParagraph Is Nothing Then
			Return False
		End If
		Dim wParagraph As Paragraph = linkObj.Ancestors(Of Paragraph)().FirstOrDefault()
		' Indices are taken over all body children, tables included, so a heading at 10 requires
		' the diagram paragraph at 11.
		Dim index1 As Integer = WorkDocument.Body.ChildElements.IndexOf(headingParagraph)
		Dim index2 As Integer = WorkDocument.Body.ChildElements.IndexOf(wParagraph)
		Return index1 + 1 = index2

	End Function

End Class
