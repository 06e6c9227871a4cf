' Checks a SmartArt edit by comparing the work document's single persisted diagram layout with the
' answer document's. VerifyInner pairs the shapes of the two shape trees by position and requires
' equal counts and equal heights. VerifyInnerMistake instead looks at which paragraph holds the
' diagram drawing. Both methods first require exactly one layout part in the work document.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>
''' ファイル 「ダイアグラム_Start.docx」 複製
''' 「4次元に運動をしない」を下に移動し、「4.5次元(仮)」という項目を追加
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_21_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>完成図のDiagramレイアウトを確認します。</summary>
	Protected Overrides Function VerifyInner() As Boolean
		' MainDocumentPartにDiagramLayoutPartは１個
		If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then Return False
		' Only the work document's part count is checked above; the answer side simply takes its
		' first layout part.
		Dim wkPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		Dim ansPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		' ダイアグラム以外の図形は獲得しない
		Dim wkRoot = wkPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault()
		If wkRoot Is Nothing Then Return False
		Dim ansRoot = ansPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault()
		Dim wkNodes = wkRoot.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
		Dim ansNodes = ansRoot.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
		' An added or removed item changes the shape count, for example 5 shapes against 6, and
		' fails here before any height is read.
		If wkNodes.Count() <> ansNodes.Count() Then Return False
		For i = 0 To ansNodes.Count() - 1
			' Shapes are paired by index, so the i-th work shape meets the i-th answer shape. Cy
			' of the first Transform2D extents is the shape height in EMUs, and only height is
			' compared, not width or offset.
			Dim wkNodeOffset = wkNodes(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
			Dim ansNodeOffset = ansNodes(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
			If Not IsSameVal_OpenXmlSimpleType(wkNodeOffset.Extents.Cy, ansNodeOffset.Extents.Cy) Then Return False
		Next
		Return True
	End Function

	''' <summary>不正解の配置をある程度考慮して確認します。</summary>
	Protected Overrides Function VerifyInnerMistake() As Boolean
		' MainDocumentPartにDiagramLayoutPartは１個
		If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then Return False
		' 範囲指定はちゃんとされてる？
		For Each elmt As DocumentFormat.OpenXml.Wordprocessing.Drawing In WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)()
			' Drawings without a Graphic or without diagram relationship ids are skipped, so only
			' a SmartArt drawing reaches the position test.
			Dim g = elmt.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic)().FirstOrDefault()
			If g Is Nothing Then Continue For
			Dim rId = g.Descendants(Of DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds)().FirstOrDefault()
			If rId Is Nothing Then Continue For
			' The first qualifying drawing decides the result: True only when its enclosing
			' paragraph is the document's last paragraph. If no drawing qualifies, the loop ends
			' and False is returned.
			Dim ptAncestor = elmt.Ancestors(Of Paragraph)().FirstOrDefault()
			Dim ptLast = WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Paragraph)().LastOrDefault()
			If ptAncestor Is Nothing OrElse ptLast Is Nothing Then Return False

			' #予想される誤答# 新規段落で描画を置いている
			Return ptLast.Equals(ptAncestor)
		Next
		Return False
	End Function

End Class
