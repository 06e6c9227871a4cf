' Checks that the working document's default footer no longer contains the literal page-number
' text and instead carries a PAGE field formatted with theme colour Text1 at 595959, italic and
' bold, and without underline. VerifyInner first scans every footer run for the literal text. It
' then walks the runs of the footer's first paragraph, skipping runs that hold content controls or
' positional tabs. Each remaining run must pass the formatting rules, and the result is True only
' if at least one also carries the expected field code.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Public Class Verifier1_16_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' テキストとしてのページ番号
	''' </summary>
	Private Const FooterText As String = "ページ番号"
	''' <summary>
	''' 目的のフォントカラー
	''' </summary>
	Private Const FontColor As String = "595959"
	''' <summary>
	''' フィールドコード内容
	''' </summary>
	Private Const FieldCode As String = "PAGE   \* MERGEFORMAT"
	Protected Overrides Function VerifyInner() As Boolean
		Dim sectionProperties = WorkDocument.Body.Descendants(Of SectionProperties)().FirstOrDefault

		Dim footer = GetFooter(WorkDocument, sectionProperties.Elements(Of FooterReference)().FirstOrDefault(Function(fr) fr.Type.Value = HeaderFooterValues.Default).Id.Value)

		' 指定文字列が存在しないことを確かめる
		For Each run In footer.Descendants(Of Run)()
			' Runs without text are ignored, and only an exact match of a run's first Text fails,
			' so a run containing the phrase inside longer text passes.
			If (run.Elements(Of Text)().Count = 0) Then
				Continue For
			End If
			Dim text = run.Elements(Of Text)().FirstOrDefault()
			If FooterText.Equals(text.Text) Then
				Return False
			End If
		Next

		' フィールドコードを確かめる
		Dim existsFieldCode As Boolean = False
		' Only direct-child runs of the first footer paragraph are examined.
		For Each run In footer.Elements(Of Paragraph)().FirstOrDefault().Elements(Of Run)()
			' コントロールや図形を含むものはフィールドコードがないと見做す 
			If 0 < run.Descendants(Of SdtContentRun)().Count() Then Continue For
			If 0 < run.Descendants(Of PositionalTab)().Count() Then Continue For

			' フィールドコードは設定がないと見做す
			Dim runProperties = run.RunProperties
			' Every run that is not skipped must carry these properties, not just the field-code
			' run. For a PAGE field stored as begin marker, instruction, separator, result and end
			' runs, all five need the colour, italic and bold.
			If runProperties Is Nothing Then Return False

			If runProperties.Color Is Nothing Then
				Return False
			Else
				' Both the theme colour and the explicit hex value must match.
				If runProperties.Color.ThemeColor.Value <> ThemeColorValues.Text1 Then
					Return False
				End If
				If Not (FontColor.Equals(runProperties.Color.Val.Value)) Then
					Return False
				End If
			End If
			' Only the presence of the Italic and Bold elements is checked, not their values.
			If (runProperties.Italic Is Nothing) Then
				Return False
			End If
			If (runProperties.Bold Is Nothing) Then
				Return False
			End If
			If (runProperties.Underline IsNot Nothing) Then
				Return False
			End If

			' Formatting was already enforced above, so a run without a field code is accepted and
			' the loop moves on.
			If run.Descendants(Of FieldCode).Count = 0 Then Continue For
			Dim fieldCodeElement = run.Elements(Of FieldCode).FirstOrDefault
			If Not (FieldCode.Equals(fieldCodeElement.Text)) Then
				Return False
			End If
			existsFieldCode = True
		Next

		' False when no examined run held the field code, for example when every run was skipped.
		Return existsFieldCode
	End Function

End Class
