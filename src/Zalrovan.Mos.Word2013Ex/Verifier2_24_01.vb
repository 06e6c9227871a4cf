' Grades the placement of the floating object whose text box contains PartsText. The search runs
' over Anchor elements directly and takes the first one whose TextBoxInfo2 descendants hold the
' text. The object must then be centred horizontally and aligned to the bottom, both relative to
' the margin.
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports Zalrovan.Mos.Core

Public Class Verifier2_24_01
	Inherits AbstractWordprocessingDocumentVerifier

	Private Const PartsText As String = "名城めぐりツアー担当"

	''' <summary>
	''' 判定処理
	''' </summary>
	''' <returns>判定結果(True:正解 False:不正解)</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Dim anch As Anchor = Nothing

		' Anchors without any TextBoxInfo2 are skipped, so only text box objects can match.
		For Each item In WorkDocument.Body.Descendants(Of Anchor)()
			Dim tbinfo2 = item.Descendants(Of TextBoxInfo2)().FirstOrDefault
			If tbinfo2 Is Nothing Then
				Continue For
			End If

			If tbinfo2.InnerText.Contains(PartsText) Then
				anch = item
				Exit For
			End If
		Next

		If anch Is Nothing Then
			Return False
		End If

		'center
		If Not "center".Equals(anch.HorizontalPosition.HorizontalAlignment.InnerText) Then
			Return False
		End If
		'RelativeFrom
		If anch.HorizontalPosition.RelativeFrom.Value <> HorizontalRelativePositionValues.Margin Then
			Return False
		End If

		'bottom
		If Not "bottom".Equals(anch.VerticalPosition.VerticalAlignment.InnerText) Then
			Return False
		End If
		'RelativeFrom
		If anch.VerticalPosition.RelativeFrom.Value <> VerticalRelativePositionValues.Margin Then
			Return False
		End If

		Return True
	End Function
End Class
