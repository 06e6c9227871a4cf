' Checks the placement and styling of the shape holding the TargetText constant, taking the first
' AlternateContent that contains that text. Its DrawingML anchor must be centred horizontally and
' given a fixed vertical offset, both measured from the margin. The shape must have no direct
' solid fill, and its theme style references must use the scheme colours tested below. The VML
' fallback in the same AlternateContent must also carry the vertical text anchor style, so both
' renderings are checked.
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier3_22_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const TargetText As String = "キャンペーン🚙"
	Private Const Style As String = "v-text-anchor:middle"

	Protected Overrides Function VerifyInner() As Boolean
		'Content of the campaign box
		Dim campaignContent As DocumentFormat.OpenXml.AlternateContent = Nothing
		For Each alt As DocumentFormat.OpenXml.AlternateContent In WorkDocument.Body.Descendants(Of DocumentFormat.OpenXml.AlternateContent)()
			If alt.InnerText.Contains(TargetText) Then
				campaignContent = alt
				Exit For
			End If
		Next

		If campaignContent Is Nothing Then Return False

		Dim draw As DocumentFormat.OpenXml.Wordprocessing.Drawing = campaignContent.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Drawing).FirstOrDefault
		Dim anchor As DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor = draw.Anchor
		Dim horizontalPosition As DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalPosition = anchor.HorizontalPosition
		If horizontalPosition.RelativeFrom.Value <> DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalRelativePositionValues.Margin Then Return False
		' Alignment and offset are compared as element text, so "center" and the offset digits
		' must match exactly, with no numeric tolerance.
		If Not "center".Equals(horizontalPosition.HorizontalAlignment.InnerText) Then Return False
		Dim verticalPosition As DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition = anchor.VerticalPosition
		If verticalPosition.RelativeFrom.Value <> DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalRelativePositionValues.Margin Then Return False
		If Not "3060700".Equals(verticalPosition.PositionOffset.InnerText) Then Return False
		Dim graphic As DocumentFormat.OpenXml.Drawing.Graphic = anchor.Elements(Of DocumentFormat.OpenXml.Drawing.Graphic).FirstOrDefault
		Dim spProps As ShapeProperties = graphic.Descendants(Of ShapeProperties).FirstOrDefault
		' Only direct SolidFill children of the shape properties are counted, and any explicit
		' fill here fails, leaving the fill to come from the style's fill reference.
		If spProps.Elements(Of DocumentFormat.OpenXml.Drawing.SolidFill).Count <> 0 Then Return False
		Dim spStyle As ShapeStyle = graphic.Descendants(Of ShapeStyle).FirstOrDefault
		If spStyle.LineReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Accent1 Then Return False
		' Only the first Shade under the line colour is read, and its value must equal 50000
		' exactly.
		If spStyle.LineReference.SchemeColor.Elements(Of DocumentFormat.OpenXml.Drawing.Shade).FirstOrDefault.Val.Value <> 50000 Then Return False
		If spStyle.FillReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Accent1 Then Return False
		If spStyle.EffectReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Accent1 Then Return False
		If spStyle.FontReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Light1 Then Return False
		Dim alternatefallback As DocumentFormat.OpenXml.AlternateContentFallback = campaignContent.Elements(Of DocumentFormat.OpenXml.AlternateContentFallback).FirstOrDefault
		Dim rect As DocumentFormat.OpenXml.Vml.Rectangle = alternatefallback.Descendants(Of DocumentFormat.OpenXml.Vml.Rectangle).FirstOrDefault
		' Contains is a substring test, so other style declarations may surround the required
		' entry in the fallback rectangle.
		If Not rect.Style.Value.Contains(Style) Then Return False
		Return True
	End Function
End Class
