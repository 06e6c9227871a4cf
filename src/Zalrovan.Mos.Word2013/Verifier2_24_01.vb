' Checks the named picture for four formatting properties, in order: it is anchored (floating), it
' uses tight wrapping on both sides, it is cropped to an ellipse preset shape and it has a
' soft-edge effect. The first property not met returns False.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_24_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const FileName As String = "culture2_pic_bp.jpg"

	Protected Overrides Function VerifyInner() As Boolean
		'図が挿入されているか判定する
		Dim wDrawing As Drawing = WorkDocument.GetDrawing(FileName)
		If wDrawing Is Nothing Then
			Return False
		End If

		'図がアンカーで配置されていなかったら誤り
		Dim wpAnchorList As IEnumerable(Of Wordprocessing.Anchor) = wDrawing.Elements(Of Wordprocessing.Anchor)()
		If wpAnchorList.Count() = 0 Then
			Return False
		End If

		'「外周」の折り返しで両側に回り込んでいなかったら誤り
		Dim wpWrapTight As WrapTight = wDrawing.Descendants(Of WrapTight)().FirstOrDefault()
		' Only the first tight-wrap element in the drawing is examined.
		If wpWrapTight Is Nothing OrElse wpWrapTight.WrapText.Value <> WrapTextValues.BothSides Then
			Return False
		End If

		'図の形状が楕円であるか
		Dim pGeometryList As IEnumerable(Of PresetGeometry) = wDrawing.Descendants(Of PresetGeometry)()
		' Only the first preset geometry is examined, and a preset that is missing or unset fails
		' just like a non-ellipse shape.
		If pGeometryList.Count() = 0 OrElse Not (pGeometryList.ElementAt(0).Preset IsNot Nothing AndAlso pGeometryList.ElementAt(0).Preset.HasValue) _
			OrElse pGeometryList.ElementAt(0).Preset.Value <> ShapeTypeValues.Ellipse Then
			Return False
		End If

		'ぼかしの効果が設定されているか
		Dim softEdgeList As IEnumerable(Of SoftEdge) = wDrawing.Descendants(Of SoftEdge)()
		If softEdgeList.Count() = 0 OrElse softEdgeList.ElementAt(0) Is Nothing Then
			Return False
		End If

		Return True
	End Function

End Class
