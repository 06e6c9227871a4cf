' Checks that the paragraph right after a fixed marker paragraph holds a rectangle drawing whose
' anchor placement, size, wrapping and text anchoring match the answer document. VerifyInner finds
' the marker paragraph and the paragraph after it in both documents, then uses GetRectangleDrawing
' to pick the drawing in each. It then walks the anchor and text body properties step by step. The
' first mismatch, or any missing element on the work side, returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing
Imports PresetGeometry = DocumentFormat.OpenXml.Drawing.PresetGeometry
Imports ShapeTypeValues = DocumentFormat.OpenXml.Drawing.ShapeTypeValues

Public Class Verifier1_18_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' Marker text. The shape is expected in the paragraph that directly follows the paragraph with
	''' this text, in both documents.
	''' </summary>
	Private Const BeforeParagraphText As String = "新しい先生をお迎えします！"

	''' <summary>
	''' 正誤判定を行います。
	''' </summary>
	''' <returns>正解の場合にtrueを返します。</returns>
	Protected Overrides Function VerifyInner() As Boolean

           Dim workEndMarkParagraph = WorkDocument.GetParagraph(BeforeParagraphText, False, True, True)
           Dim workAfterParagraph =
               WorkDocument _
                   .GetParagraphs() _
                   .ElementAtOrDefault(WorkDocument.GetParagraphs() _
                                           .IndexOf(workEndMarkParagraph) + 1)
		Dim answerEndMarkParagraph = AnswerDocument.GetParagraph(BeforeParagraphText, False, True, True)
		Dim answerAfterParagraph =
			AnswerDocument _
				.GetParagraphs() _
				.ElementAtOrDefault(AnswerDocument.GetParagraphs() _
										.IndexOf(answerEndMarkParagraph) + 1)

		' A work paragraph with no rectangle drawing counts as wrong, and no later check runs.
		Dim workDrawing = GetRectangleDrawing(workAfterParagraph)
		If workDrawing Is Nothing Then
			Return False
		End If

		Dim answerDrawing = GetRectangleDrawing(answerAfterParagraph)

		' 描画キャンバス-図形要素

		' アンカー
		Dim workAnchor = workDrawing.Descendants(Of Anchor)().FirstOrDefault()
		If workAnchor Is Nothing Then
			Return False
		End If

		' The answer side repeats each lookup only to supply the expected value; only the work
		' side's missing elements lead to False.
		Dim answerAnchor = answerDrawing.Descendants(Of Anchor)().FirstOrDefault()

		' 水平位置
		Dim workHorizontalPosition = workAnchor.Descendants(Of HorizontalPosition)().FirstOrDefault()
		If workHorizontalPosition Is Nothing Then
			Return False
		End If

		Dim answerHorizontalPosition = answerAnchor.Descendants(Of HorizontalPosition)().FirstOrDefault()

		' 基準：余白
		If Not IsSameVal_OpenXmlSimpleType(workHorizontalPosition.RelativeFrom, answerHorizontalPosition.RelativeFrom) Then
			Return False
		End If
		' 配置：中央揃え
		If Not IsSameVal_OpenXmlLeafElement(workHorizontalPosition.HorizontalAlignment, answerHorizontalPosition.HorizontalAlignment) Then
			Return False
		End If

		' 垂直位置
		Dim workVerticalPosition = workAnchor.Descendants(Of VerticalPosition)().FirstOrDefault()
		If workVerticalPosition Is Nothing Then
			Return False
		End If

		Dim answerVerticalPosition = answerAnchor.Descendants(Of VerticalPosition)().FirstOrDefault()

		' 基準：余白
		If Not IsSameVal_OpenXmlSimpleType(workVerticalPosition.RelativeFrom, answerVerticalPosition.RelativeFrom) Then
			Return False
		End If
		' 配置：下マージン下線
		If Not IsSameVal_OpenXmlLeafElement(workVerticalPosition.PositionOffset, answerVerticalPosition.PositionOffset) Then
			Return False
		End If

		' 大きさ
		Dim workExtent = workAnchor.Elements(Of Extent)().FirstOrDefault()
		Dim answerExtent = answerAnchor.Elements(Of Extent)().FirstOrDefault()

		' 幅
		If Not IsSameVal_OpenXmlSimpleType(workExtent.Cx, answerExtent.Cx) Then
			Return False
		End If
		' 高さ
		If Not IsSameVal_OpenXmlSimpleType(workExtent.Cy, answerExtent.Cy) Then
			Return False
		End If

		' 折り返し：上下
		If workAnchor.Elements(Of WrapTopBottom)().Count() <> 1 Then
			Return False
		End If

		' 描画キャンバス-文字列の折り返し
		Dim workTextBodyProperties = workDrawing.Descendants(Of TextBodyProperties)().FirstOrDefault()
		If workTextBodyProperties Is Nothing Then
			Return False
		End If

		Dim answerTextBodyProperties = answerDrawing.Descendants(Of TextBodyProperties)().FirstOrDefault()

		' アンカー：中
		If Not IsSameVal_OpenXmlSimpleType(workTextBodyProperties.Anchor, answerTextBodyProperties.Anchor) Then
			Return False
		End If

		Return True
	End Function
	''' <summary>
	''' 描画キャンバスを取得します。
	''' </summary>
	''' <param name="paragraph">確認する段落オブジェクト</param>
	''' <returns>描画キャンバスを返します。見つからなかった場合にはnullを返します。</returns>
	Private Function GetRectangleDrawing(paragraph As Paragraph) As Drawing
		' Scans drawings in document order and returns the first one that has any rectangle preset
		' geometry, even if it holds other shapes too.
		Dim drawings = paragraph.Descendants(Of Drawing)()
		For Each currentDrawing In drawings
			Dim geometries = currentDrawing.Descendants(Of PresetGeometry)()
			Dim rectangleGeometry = geometries.Where(Function(p) p.Preset.Value = ShapeTypeValues.Rectangle).FirstOrDefault()
			If rectangleGeometry Is Nothing Then
				Continue For
			End If
			Return currentDrawing
		Next
		' Reached when the paragraph has no drawings or none of them uses a rectangle preset.
		Return Nothing
	End Function

End Class
