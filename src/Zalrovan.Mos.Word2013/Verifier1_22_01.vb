' Checks the text and order of the items in a SmartArt diagram by comparing the work document's
' single persisted layout with the answer's. Shapes from both shape trees are paired by position,
' and their concatenated inner text must match exactly.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>
''' ファイル 「ダイアグラム_Start.docx」 複製
''' 「4次元に運動をしない」を下に移動し、「4.5次元(仮)」という項目を追加
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_22_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>完成図のDiagramレイアウトを確認します。</summary>
	Protected Overrides Function VerifyInner() As Boolean
		' MainDocumentPartにDiagramLayoutPartは１個
		If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then Return False
		Dim wkPart As DiagramPersistLayoutPart = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		Dim ansPart As DiagramPersistLayoutPart = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
		If wkPart Is Nothing Then Return False
		Dim wkRoot As DocumentFormat.OpenXml.Office.Drawing.ShapeTree = wkPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault()
		If wkRoot Is Nothing Then Return False
		Dim ansRoot = ansPart.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault()
		Dim wkNodes As IEnumerable(Of DocumentFormat.OpenXml.Office.Drawing.Shape) = wkRoot.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
		Dim ansNodes As IEnumerable(Of DocumentFormat.OpenXml.Office.Drawing.Shape) = ansRoot.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
		Dim wkCount As Integer = wkNodes.Count()
		Dim ansCount As Integer = ansNodes.Count()
		' A missing or extra item fails here, before any text is compared.
		If wkCount <> ansCount Then Return False
		For i As Integer = 0 To ansCount - 1
			' InnerText joins all text under the shape, and String.Equals is ordinal and
			' case-sensitive. An item with the right text at the wrong position fails, and so does
			' one with an added space.
			Dim wkTxt As String = wkNodes(i).InnerText
			Dim ansTxt As String = ansNodes(i).InnerText
			If Not wkTxt.Equals(ansTxt) Then Return False
		Next
		Return True
	End Function
End Class
