' Checks the first paragraph whose whole text equals the target phrase. VerifyInner requires
' italic and red FF0000 direct formatting on it. VerifyInnerMistake requires that it has no bold
' and no underline. Both methods get the formatting from GetRunProperties, and either one returns
' False when the paragraph or its run properties cannot be found.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
''' <summary>
''' MOSWord2013_検定用確認処理クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_27_01
	Inherits AbstractWordprocessingDocumentVerifier

	Const TargetText = "トマト研究所"

	Protected Overrides Function VerifyInner() As Boolean
		Dim actual As RunProperties = GetRunProperties(TargetText)
		If actual Is Nothing Then
			Return False
		End If

		' 斜体、色といった直接書式をチェックする
		If actual.Italic Is Nothing Then
			Return False
		End If
		' The color value is compared as an exact string, so a lowercase ff0000 does not match
		' FF0000.
		If actual.Color Is Nothing OrElse
			actual.Color.Val.Value <> "FF0000" Then
			Return False
		End If

		Return True
	End Function


	Protected Overrides Function VerifyInnerMistake() As Boolean
		' 指定の Run で太字、下線が設定されていないかをチェック
		Dim runProps As RunProperties = GetRunProperties(TargetText)
		If runProps Is Nothing Then
			Return False
		End If
		If runProps.Bold IsNot Nothing Then
			Return False
		End If
		If runProps.Underline IsNot Nothing Then
			Return False
		End If

		Return True

	End Function

	''' <summary>
	''' 指定の範囲の文字のスタイルを返す．先頭の Run のプロパティを返す．
	''' </summary>
	''' <param name="searchText">指定の範囲の文字</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetRunProperties(ByVal searchText As String) As RunProperties

		' The paragraph's entire InnerText must equal searchText, so a paragraph with any extra
		' characters is not found; only the first match in document order is used.
		Dim first As Paragraph = Me.WorkDocument.Body.Descendants(Of Paragraph).Where(Function(par) searchText.Equals(par.InnerText)).FirstOrDefault()
		If first Is Nothing Then
			Return Nothing
		End If

		' RunProperties placed directly under the paragraph are tried first; otherwise only the
		' first Run's properties are returned, so formatting on later runs is never examined.
		Dim rprs As RunProperties = first.Elements(Of RunProperties).FirstOrDefault()
		If rprs Is Nothing Then
			' Run にての書式指定かもしれない．
			Dim fRun As Run = first.Elements(Of Run).FirstOrDefault()
			If fRun Is Nothing Then
				Return Nothing
			End If
			If fRun.RunProperties Is Nothing Then
				Return Nothing
			End If
			rprs = fRun.RunProperties
		End If
		Return rprs

	End Function
End Class
