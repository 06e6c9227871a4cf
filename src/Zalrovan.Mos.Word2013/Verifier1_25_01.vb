' Checks that a SmartArt diagram has a caption placed directly below it. The caption paragraph is
' found by its full inner text, and the first SmartArt graphic in the body is located by its
' graphic data URI. The caption must be the body paragraph immediately after the one holding that
' graphic.
Imports System.Linq
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier1_25_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' Graphic data whose Uri equals this DrawingML diagram namespace is a SmartArt diagram.
	''' </summary>
	Private Const TargetObjectUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"

	''' <summary>完成図のDiagramレイアウトを確認します。</summary>
	Protected Overrides Function VerifyInner() As Boolean
		' 自身の図のキャプションを取得
		Dim parCap = WorkDocument.Body.Descendants(Of Paragraph).Where(
			Function(par As Paragraph) "図  SEQ 図 \* ARABIC 1栄養を効果的にとるには".Equals(par.InnerText)).FirstOrDefault()
		' This is the second accepted caption form, with a space after the number. InnerText
		' includes the field code text, which is why the SEQ instruction appears in both strings.
		Dim parCapMistake = WorkDocument.Body.Descendants(Of Paragraph).Where(
			Function(par As Paragraph) "図  SEQ 図 \* ARABIC 1 栄養を効果的にとるには".Equals(par.InnerText)).FirstOrDefault()
		If parCap Is Nothing AndAlso parCapMistake Is Nothing Then
			Return False	' 図のキャプションがない->誤答
		End If
		Dim parTarget = parCap
		' The form without the space takes precedence when both forms exist.
		If parTarget Is Nothing Then parTarget = parCapMistake
		' 自身にオブジェクトがある？
		If 0 < parTarget.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Drawing).Count() Then
			' キャプションの段落にオブジェクトはないはず
			Return False
		End If
		' ターゲットノードを取得
		Dim data = WorkDocument.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData).FirstOrDefault(
			Function(g As DocumentFormat.OpenXml.Drawing.GraphicData) TargetObjectUri.Equals(g.Uri.Value))
		If data Is Nothing Then
			' 図がない->誤答
			Return False
		End If
		' 固有の図があればその親のパラグラフを取得できるはず
		Dim parParent = data.Ancestors(Of Paragraph).FirstOrDefault()
		' idxParent holds the diagram paragraph's index and idxCap the caption's. Both are counted
		' among body-level paragraphs only.
		Dim idxParent = WorkDocument.Body.Elements(Of Paragraph).IndexOf(parParent)
		Dim idxCap = WorkDocument.Body.Elements(Of Paragraph).IndexOf(parTarget)
		' For example, a diagram paragraph at index 4 and a caption at index 5 give 1 and pass,
		' while a caption directly above the diagram gives -1 and fails.
		Return (idxCap - idxParent) = 1
	End Function

End Class
