' Checks a worked document for a page-setup task. VerifyInner compares the instruction text with
' the answer document, requires a table, and checks that the paragraph just before the last
' top-level paragraph reads exactly "トマト研究所". VerifyRealInner requires four fixed sentences in the
' text and then checks the first paragraph and the shapes in the second one.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>ページ設定マニュアルの検証用クラス</summary>
Public Class Verifier1_01_01
	Inherits AbstractWordprocessingDocumentVerifier


	''' <summary>
	''' Built on first use; every entry must appear in the work text or VerifyRealInner fails.
	''' </summary>
	Private ReadOnly Property MeanTexts() As Collections.Generic.List(Of String)
		Get
			If _meanText Is Nothing Then
				_meanText = New List(Of String)()
				_meanText.Add("「トマトは医者いらず」といわれるほど健康によく")
				_meanText.Add("イタリアでは「ポモドーロ」、フランスでは「ポム・ダムール」、イギリスでは「ラブ・アップル」です。")
				_meanText.Add("さらに水分を飛ばして濃縮したものがトマトペーストです。")
				_meanText.Add("リコピンはカルテノイドの一種で、赤色の濃いものほど多く含まれます。")
			End If

			Return _meanText

		End Get
	End Property
	Private _meanText As List(Of String)

	''' <summary>操作手順文であっているか検証</summary>
	''' <returns>操作手順文としてあっていると判断された場合「True」</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Dim workText As String = Me.GetInstructionText(WorkDocument)
		Dim answerText As String = Me.GetInstructionText(AnswerDocument)

		'末尾の改行を取り除く
		workText = StringUtility.TrimSpaceAndEndNewLine(workText)
		answerText = StringUtility.TrimSpaceAndEndNewLine(answerText)

		' The answer text must occur inside the work text and both must start with the same
		' character. Both must be non-empty after trimming, since Substring(0, 1) throws on an
		' empty string.
		Dim isSameSettingDesignation = workText.Contains(answerText) AndAlso workText.Substring(0, 1).Equals(answerText.Substring(0, 1))

		If Not (isSameSettingDesignation) Then
			Return False
		End If

		'表の存在チェック
		Dim table = WorkDocument.Body.Elements(Of Table)().FirstOrDefault()
		If table Is Nothing Then
			Return False
		End If

		' Elements takes only direct children of the body, so paragraphs inside the table are not
		' counted here.
		Dim paragraph = WorkDocument.Body.Elements(Of Wordprocessing.Paragraph)()

		'ページの末尾に段落があるか
		Dim firstParagraph = paragraph.First()
		If firstParagraph Is Nothing Then
			Return False
		End If
		Dim firstText As String = firstParagraph.InnerText
		If String.IsNullOrEmpty(firstText) Then
			Return False
		End If


		Dim lastParagFirst = paragraph.LastOrDefault
		If lastParagFirst Is Nothing Then
			Return False
		End If

		' With five paragraphs lastIndex is 4 and paragraph 3 is checked; 0 means only one
		' paragraph, so there is none before it.
		Dim lastIndex = paragraph.IndexOf(lastParagFirst)
		If lastIndex = 0 Then
			Return False
		End If
		Dim lastParagSecond = paragraph(lastIndex - 1)

		'最終段落の上の段落に期待値テキストが含まれるか
		Return "トマト研究所".Equals(lastParagSecond.InnerText)

	End Function

	Protected Overrides Function VerifyRealInner() As Boolean
		Dim workText = Me.GetInstructionText(WorkDocument)

		'指定したテキストが含まれているか
		For Each taget In MeanTexts
			If Not (workText.Contains(taget)) Then
				Return False
			End If
		Next

		'最初のテキスト見出し
		Dim headingP = WorkDocument.GetFirstParagraph(WorkDocument.Body)
		If headingP Is Nothing Then
			Return False
		End If

		Dim headingPPr = headingP.Elements(Of Wordprocessing.ParagraphProperties).FirstOrDefault
		' With no properties on the first paragraph, the second paragraph in document order must
		' hold no drawing shape.
		If headingPPr Is Nothing Then


			' Descendants also counts paragraphs nested in tables or shapes, so "second" is in
			' full document order.
			If (WorkDocument.Body.Descendants(Of Wordprocessing.Paragraph).Count < 2) Then
				Return False
			End If

			Dim checkParagraph = WorkDocument.Body.Descendants(Of Wordprocessing.Paragraph)(1)
			Dim paraShape = checkParagraph.Descendants(Of DocumentFormat.OpenXml.Office2010.Word.DrawingShape.WordprocessingShape)
			If Not paraShape Is Nothing Then
				If 0 < paraShape.Count Then
					Return False
				End If
			End If

		End If

		' A first paragraph that has properties passes without the shape check.
		Return True
	End Function

End Class
