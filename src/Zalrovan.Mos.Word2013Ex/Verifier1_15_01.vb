' Checks that the working document's default footer holds one paragraph with a single locked
' content control whose content is the piano picture followed by the school-name text. VerifyInner
' reads only WorkDocument. It takes the first section properties and resolves the footer they
' reference as Default. It then narrows step by step from paragraph to content control to runs,
' returns False at the first mismatch, and returns True only when every check passes.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Public Class Verifier1_15_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>対象となる画像の名前</summary>
	Private Const PictureName As String = "piano.jpg"
	''' <summary>対象となるテキストラン内に埋め込まれたテキスト</summary>
	Private Const TextRunText As String = "ワード音楽教室"
	Protected Overrides Function VerifyInner() As Boolean
		Dim sectionProperties = WorkDocument.Body.Descendants(Of SectionProperties)().FirstOrDefault()

		' The first section properties in document order are used. Among their footer references
		' only the one typed Default is taken, and its relationship id is passed to GetFooter.
		Dim footer = GetFooter(WorkDocument, sectionProperties.Elements(Of FooterReference)().FirstOrDefault(Function(fr) fr.Type.Value = HeaderFooterValues.Default).Id.Value)

		' ページの先頭コンテンツの種類を確かめる
		If (footer.Elements(Of Paragraph)().Count <> 1) Then
			Return False
		End If
		Dim paragraph = footer.Elements(Of Paragraph)().FirstOrDefault()
		Dim sdtRun = paragraph.Elements(Of SdtRun)().FirstOrDefault()
		If (sdtRun Is Nothing) Then
			Return False
		End If
		' フッターが編集できるようになっていることを確かめる
		Dim sdtProperties = sdtRun.SdtProperties
		If (sdtProperties Is Nothing) Then
			Return False
		End If
		Dim zlock = sdtProperties.Elements(Of Lock)().FirstOrDefault()
		If (zlock Is Nothing) Then
			Return False
		End If
		' SdtLocked means the control cannot be deleted while its contents stay editable, so any
		' other lock value fails.
		If Not (zlock.Val.Value = LockingValues.SdtLocked) Then
			Return False
		End If
		' コンテンツラン内の構造を確かめる
		Dim sdtContentRun = sdtRun.Elements(Of SdtContentRun)().FirstOrDefault()
		If (sdtContentRun Is Nothing) Then
			Return False
		End If
		' Exactly two runs are required: the first is treated as the picture run and the last as
		' the text run, so with two runs LastOrDefault is the second.
		If (sdtContentRun.Elements(Of Run)().Count <> 2) Then
			Return False
		End If
		' 一つ目のランに含まれる図形の単一性を確かめる
		Dim firstRun = sdtContentRun.Elements(Of Run)().FirstOrDefault()
		If (firstRun.Elements(Of Wordprocessing.Drawing)().Count <> 1) Then
			Return False
		End If
		Dim drawing = firstRun.Elements(Of Wordprocessing.Drawing)().FirstOrDefault()
		Dim picture = drawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.Picture)().FirstOrDefault()
		If (picture Is Nothing) Then
			Return False
		End If
		' 一つ目のランに含まれる図形が対象画像であることを確かめる
		Dim nonVisualDrawingProperties = picture.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault()
		If (nonVisualDrawingProperties Is Nothing) Then
			Return False
		End If
		' The comparison is ordinal and case-sensitive against the name in the first non-visual
		' drawing properties found under the picture.
		If Not (PictureName.Equals(nonVisualDrawingProperties.Name.Value)) Then
			Return False
		End If
		' 二つ目のランに含まれるテキストを確かめる
		Dim secondRun = sdtContentRun.Elements(Of Run)().LastOrDefault()
		Dim secondText = secondRun.Elements(Of Text)().FirstOrDefault()
		' Only the first Text element of the second run is compared, so the whole phrase must sit
		' in that one element.
		If Not (TextRunText.Equals(secondText.Text)) Then
			Return False
		End If

		Return True
	End Function
End Class
