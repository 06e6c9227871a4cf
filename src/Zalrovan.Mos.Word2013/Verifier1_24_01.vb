' Checks an item replacement in a SmartArt diagram by comparing the work document's single
' persisted layout with the answer's. The shapes of the two shape trees must be equal in number
' and, paired by position, equal in height. Their text is not read here.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>
''' ファイル 「ダイアグラム_Start.docx」 複製
'''　　正しい2番目の項目を削除し、「水分はすこしずつこまめに」という項目を追加
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_24_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>完成図のDiagramレイアウトを確認します。</summary>
	Protected Overrides Function VerifyInner() As Boolean
		' MainDocumentPartにDiagramLayoutPartは１個
		If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then Return False
		Dim wkPart As DiagramPersistLayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		Dim ansPart As DiagramPersistLayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		If wkPart Is Nothing Then Return False
		' ダイアグラム以外の図形は獲得しない
		Dim wkRoot As DocumentFormat.OpenXml.Office.Drawing.ShapeTree = wkPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault()
		If wkRoot Is Nothing Then Return False
		Dim ansRoot = ansPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault()
		' ダイアグラムの子要素を獲得する
		Dim wkNodes = wkRoot.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
		Dim ansNodes = ansRoot.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
		' 子要素の数は一致している？
		Dim wkCnt As Integer = wkNodes.Count()
		Dim ansCnt As Integer = ansNodes.Count()
		' A count mismatch, for example 4 shapes against 5, fails before any height is read.
		If wkCnt <> ansCnt Then Return False
		' 図形の高さを比較
		For i As Integer = 0 To ansCnt - 1
			Dim wkNodeOffset = wkNodes(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
			Dim ansNodeOffset = ansNodes(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
			' Cy is the shape height in EMUs, taken from the first Transform2D under each shape.
			' Widths and offsets are not compared, and the first unequal height ends the check.
			If Not IsSameVal_OpenXmlSimpleType(wkNodeOffset.Extents.Cy, ansNodeOffset.Extents.Cy) Then Return False
		Next

		Return True
	End Function


End Class
