' Passes when the first SectionProperties directly under the body give portrait orientation and
' left-to-right, top-to-bottom text direction. A missing PageSize, Orient or TextDirection counts
' as the default, which passes.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>ページ設定マニュアルの検証用クラス</summary>
Public Class Verifier1_04_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>操作手順文であっているか検証</summary>
	''' <returns>操作手順文としてあっていると判断された場合「True」</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Return Me.IsPortrait(WorkDocument)
	End Function

	''' <summary>ページの向きが縦向きになっているか検証</summary>
	''' <param name="document">検証するドキュメント</param>
	''' <returns>ページの向きが縦向きになっていると判断された場合「True」</returns>
	Private Function IsPortrait(document As WordprocessingDocument) As Boolean
		Dim isLandscapeEmpty As Boolean = False

		' The body needs a SectionProperties child; otherwise this is Nothing and the next line
		' throws.
		Dim sectionProperties = document.Body.Elements(Of SectionProperties).FirstOrDefault
		Dim pageSize = sectionProperties.Descendants(Of PageSize).FirstOrDefault
		If pageSize Is Nothing Then
			isLandscapeEmpty = True
		Else
			' An absent Orient attribute is treated as portrait.
			If pageSize.Orient Is Nothing OrElse pageSize.Orient.Value = PageOrientationValues.Portrait Then
				isLandscapeEmpty = True
			End If
		End If

		If isLandscapeEmpty = False Then
			Return False
		End If

		Dim textDirection = sectionProperties.Descendants(Of TextDirection).FirstOrDefault
		If textDirection Is Nothing OrElse textDirection.Val Is Nothing Then
			isLandscapeEmpty = True
		Else
			' The flag is reused here to hold the text-direction result.
			isLandscapeEmpty = textDirection.Val.Value = TextDirectionValues.LefToRightTopToBottom
		End If

		Return isLandscapeEmpty
	End Function
End Class
