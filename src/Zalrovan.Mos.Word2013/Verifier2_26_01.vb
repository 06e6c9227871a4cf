' Checks that the work file holds exactly one SmartArt drawing part and that its top-level shapes
' match the answer's in number and in text. Shapes are compared pairwise by position.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_26_01
	Inherits AbstractWordprocessingDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean

		' A document with no diagram part, or with more than one, fails the check here.
		If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count() <> 1 Then
			Return False
		End If

		Dim targetPart As DiagramPersistLayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		Dim answerPart As DiagramPersistLayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()

		' ダイアグラムの存在確認
		If targetPart Is Nothing Then
			Return False
		End If

		Dim wShapeTree As ShapeTree = targetPart.RootElement.Elements(Of ShapeTree)().FirstOrDefault()
		If wShapeTree Is Nothing Then
			Return False
		End If


		'テキストは解答と一致する
		Dim aShapeTree As ShapeTree = answerPart.RootElement.Elements(Of ShapeTree)().FirstOrDefault()
		Dim addShapes As IEnumerable(Of Shape) = wShapeTree.Elements(Of Shape)()
		Dim ansShapes As IEnumerable(Of Shape) = aShapeTree.Elements(Of Shape)()
		Dim wShapeCount As Integer = addShapes.Count()
		Dim aShapeCount As Integer = ansShapes.Count()
		If wShapeCount <> aShapeCount Then
			Return False
		End If
		For i As Integer = 0 To aShapeCount - 1
			' InnerText joins the text of all descendants without separators, and the comparison
			' is exact and ordinal, so each shape must carry exactly the answer's text in the same
			' order.
			Dim selectedText As String = addShapes(i).InnerText
			Dim ansText As String = ansShapes(i).InnerText
			If Not selectedText.Equals(ansText) Then
				Return False
			End If
		Next

		Return True
	End Function

End Class
