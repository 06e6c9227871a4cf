' Grades a Word exercise by finding the shape whose TextBoxInfo2 contains "国宝4城". It then requires
' fixed right and bottom effect-extent values on the shape's anchor and a shape style with Accent6
' line, fill and effect colours and a Dark1 font colour. The style check here runs in every Mode.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Dr = DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports Zalrovan.Mos.Core

Public Class Verifier2_22_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' 判定処理
	''' </summary>
	''' <returns>判定結果(True:正解 False:不正解)</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Dim shape As Dr.PresetGeometry = Nothing

		For Each item In WorkDocument.Body.Descendants(Of Dr.PresetGeometry)()
			Dim ws = item.Ancestors(Of WordprocessingShape)().FirstOrDefault
			If ws Is Nothing Then
				Continue For
			End If

			Dim tbinfo2 = ws.Elements(Of TextBoxInfo2)().FirstOrDefault
			If tbinfo2 IsNot Nothing AndAlso tbinfo2.InnerText.Contains("国宝4城") Then
				shape = item
				Exit For
			End If
		Next

		If shape Is Nothing Then
			Return False
		End If

		Dim anch = shape.Ancestors(Of Anchor)().FirstOrDefault

		Dim extent = anch.EffectExtent
		'右の余白:0.04cm
		If extent.RightEdge.Value <> 15240 Then
			Return False
		End If
		'下の余白:0.07cm
		If extent.BottomEdge.Value <> 21590 Then
			Return False
		End If

		Dim style = anch.Descendants(Of ShapeStyle)().FirstOrDefault
		If style.LineReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Accent6 Then
			Return False
		End If
		If style.FillReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Accent6 Then
			Return False
		End If
		If style.EffectReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Accent6 Then
			Return False
		End If
		If style.FontReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Dark1 Then
			Return False
		End If

		Return True
	End Function
End Class
