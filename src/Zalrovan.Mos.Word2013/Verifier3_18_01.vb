' Checks that the billing-statement paragraph uses the same paragraph style id as the answer. In
' the mistake check, it also requires every paragraph styled as the title to hold only one of the
' allowed title texts.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

''' <summary>
''' 段落に文字列用のスタイルを設定する
''' </summary>
Public Class Verifier3_18_01
	Inherits AbstractWordprocessingDocumentVerifier

	Const MeanText As String = "請求明細書"
	Const StyleName As String = "タイトル"
	''' <summary>
	''' Each entry is matched against a paragraph's whole text, so a title-styled paragraph with
	''' extra characters fails.
	''' </summary>
	Shared ReadOnly TitleText As New List(Of String) From {"請求書", "請求明細書"}

	Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
		Get
			Return True
		End Get
	End Property

	Protected Overrides Function VerifyInner() As Boolean

		Dim wP = WorkDocument.GetParagraph(MeanText, False, False, True)
		If wP Is Nothing Then Return False
		Dim aP = AnswerDocument.GetParagraph(MeanText, False, False, True)

		Dim wPP = wP.ParagraphProperties
		If wPP Is Nothing Then Return False
		Dim aPP = aP.ParagraphProperties

		' Compares the style id element in both paragraphs' own properties, so the style must be
		' set on the paragraph itself.
		If Not IsSameVal_OpenXmlLeafElement(wPP.ParagraphStyleId, aPP.ParagraphStyleId) Then Return False

		Return True
	End Function

	Protected Overrides Function VerifyInnerMistake() As Boolean

		' 全ての段落を確認
		For Each tPg In WorkDocument.Paragraphs

			' 「タイトル」スタイルを持つ段落を抽出
			If tPg.Style Is Nothing OrElse Not StyleName.Equals(tPg.Style.StyleName.Val.InnerText) Then Continue For

			' タイトルスタイルの段落にタイトル用の文字列以外が含まれないことを確認
			If Not TitleText.Contains(tPg.Text) Then Return False
		Next

		Return True
	End Function

End Class
