' Grades a numbering task on the body paragraphs that lie between the section start heading and
' the end heading. VerifyInner requires each paragraph to use a numbering level whose level text
' and left, right and hanging indents match the answer's first paragraph in that range.
' VerifyInnerMistake fails the work when any body paragraph outside the range resolves to a level
' with the same level text. Both checks take the range from GetTargetParagraphs, resolve levels
' with GetLevel, and use the answer's first range paragraph as the reference.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_22_01
	Inherits AbstractWordprocessingDocumentVerifier

	'入力セクション開始を示す段落テキスト
	Private Const TargetStartText As String = "『渓谷散歩』概要"

	'入力セクション終了を示す段落テキスト
	Private Const TargetEndText As String = "『渓谷散歩』お申込み手順"


	'入力セクション開始から終了の間の段落について、
	'段落番号の書式とインデントが模範解答と一致するかどうか判断する
	Protected Overrides Function VerifyInner() As Boolean
		'対象となる段落リストの取得
		Dim targetParagraphs As List(Of Paragraph) = GetTargetParagraphs(WorkDocument)

		'対象となる要素がないケース
		If targetParagraphs Is Nothing OrElse targetParagraphs.Count = 0 Then
			Return False
		End If

		Dim wNumbering As Numbering = WorkDocument.NumberingDefinitionsPart.RootElement
		Dim aParagraphs As List(Of Paragraph) = GetTargetParagraphs(AnswerDocument)
		' The answer's first range paragraph is the only reference, so every work paragraph must
		' share its level text and indents.
		Dim truthParagraph As Paragraph = aParagraphs(0)
		Dim truthLevel As Level = GetLevel(AnswerDocument, truthParagraph)
		' Indents are read from the paragraph properties stored inside the numbering level, so
		' direct indentation on the paragraph itself is not counted.
		Dim truthIndent As Indentation = truthLevel.Descendants(Of PreviousParagraphProperties).FirstOrDefault().Indentation

		For Each paragraph As Paragraph In targetParagraphs
			'例示段落のレベル出し
			Dim testLevel As Level = GetLevel(WorkDocument, paragraph)

			'テキスト書式の判定
			If Not MyBase.IsSameVal_OpenXmlLeafElement(testLevel.LevelText, truthLevel.LevelText) Then
				Return False
			End If

			'インデントの比較
			Dim testIndent As Indentation = testLevel.Descendants(Of PreviousParagraphProperties).FirstOrDefault().Indentation

			' A level whose paragraph properties carry no indentation fails outright instead of
			' being compared as empty.
			If testIndent Is Nothing Then
				Return False
			Else
				'左
				If Not MyBase.IsSameVal_OpenXmlSimpleType(testIndent.Left, truthIndent.Left) Then
					Return False
				End If

				'右
				If Not MyBase.IsSameVal_OpenXmlSimpleType(testIndent.Right, truthIndent.Right) Then
					Return False
				End If

				'ぶら下げ
				If Not MyBase.IsSameVal_OpenXmlSimpleType(testIndent.Hanging, truthIndent.Hanging) Then
					Return False
				End If
			End If
		Next

		Return True
	End Function

	'間違ったやり方をしているかどうか判定する
	'対象外の段落に模範解答と同じ段落番号の書式が使われているとき
	Protected Overrides Function VerifyInnerMistake() As Boolean
		'対象となる段落リストの取得
		Dim targetParagraphs As List(Of Paragraph) = GetTargetParagraphs(WorkDocument)

		'対象となる要素がないケース
		If targetParagraphs Is Nothing OrElse targetParagraphs.Count = 0 Then
			Return False
		End If

		' Elements returns only direct children of the body, so paragraphs inside tables are never
		' examined.
		Dim WPNodes As IEnumerable(Of Paragraph) = WorkDocument.Body.Elements(Of Paragraph)()
		Dim wNumbering As Numbering = WorkDocument.NumberingDefinitionsPart.RootElement
		Dim aParagraphs As List(Of Paragraph) = GetTargetParagraphs(AnswerDocument)
		Dim truthParagraph As Paragraph = aParagraphs(0)
		Dim truthLevel As Level = GetLevel(AnswerDocument, truthParagraph)

		For Each paragraph As Paragraph In WPNodes
			' Range paragraphs are graded by VerifyInner and are skipped here.
			If targetParagraphs.Contains(paragraph) Then
				Continue For
			Else
				Dim lvl As Level = GetLevel(WorkDocument, paragraph)
				' A paragraph without a resolvable numbering level cannot reuse the pattern, so it
				' is ignored.
				If lvl Is Nothing Then
					Continue For
				Else
					' Only the level text is compared, so an outside paragraph with the same
					' pattern fails the check even when its indents differ.
					If IsSameVal_OpenXmlLeafElement(lvl.LevelText, truthLevel.LevelText) Then
						'テキスト書式の判定
						Return False
					End If
				End If
			End If
		Next

		Return True

	End Function

	'入力対象となる段落リストを返す
	Private Function GetTargetParagraphs(document As WordprocessingDocument) As List(Of Paragraph)
		Dim paragraphs As IEnumerable(Of Paragraph) = document.Body.Elements(Of Paragraph)()
		Dim paragraph As Paragraph = document.GetParagraph(TargetStartText, False, False, True)
		Dim startIndex As Integer = paragraphs.IndexOf(paragraph)
		Dim endParagraph As Paragraph = document.GetParagraph(TargetEndText, True, False, True)
		Dim endIndex As Integer = paragraphs.IndexOf(endParagraph)

		'開始段落と終了段落に挟まれる要素がないケース
		If startIndex >= endIndex - 2 Then
			Return Nothing
		End If

		Dim paragraphList As New List(Of Paragraph)()
		' The upper bound endIndex - 2 leaves out both the end heading and the paragraph directly
		' before it.
		For i As Integer = startIndex + 1 To endIndex - 2
			paragraphList.Add(paragraphs(i))
		Next

		Return paragraphList
	End Function

	'指定された段落に適用されている箇条書の段落番号レベルを返す
	Private Function GetLevel(document As WordprocessingDocument, paragraph As Paragraph) As Level
		If paragraph Is Nothing Then
			Return Nothing
		End If
		If paragraph.ParagraphProperties Is Nothing Then
			Return Nothing
		End If

		' Only the first numbering properties element of the paragraph is read.
		Dim numberingProperties As NumberingProperties = paragraph.ParagraphProperties.Elements(Of NumberingProperties)().FirstOrDefault()
		If numberingProperties Is Nothing OrElse numberingProperties.NumberingId Is Nothing Then
			Return Nothing
		End If

		Dim wNumbering As Numbering = document.NumberingDefinitionsPart.RootElement

		' Resolution runs from the numbering id to the w:num instance, then to the w:abstractNum,
		' then to the w:lvl; e.g. numId 3 with ilvl 1 finds num 3, follows its abstract id, say 0,
		' and returns level 1 of abstract definition 0, and any missing link gives Nothing.
		Dim numberingInstance As NumberingInstance =
			 wNumbering.Elements(Of NumberingInstance)().FirstOrDefault(
				  Function(ni)
					  Return IsSameVal_OpenXmlSimpleType(ni.NumberID, numberingProperties.NumberingId.Val)
				  End Function)
		If numberingInstance Is Nothing Then
			Return Nothing
		End If

		Dim abstractNumberId As AbstractNumId = numberingInstance.AbstractNumId
		If abstractNumberId Is Nothing Then
			Return Nothing
		End If

		Dim abstractNumbering As AbstractNum =
			 wNumbering.Elements(Of AbstractNum)().FirstOrDefault(
				  Function(an)
					  Return IsSameVal_OpenXmlSimpleType(an.AbstractNumberId, abstractNumberId.Val)
				  End Function)
		If abstractNumbering Is Nothing Then
			Return Nothing
		End If

		Dim levelReference As NumberingLevelReference = numberingProperties.NumberingLevelReference
		If levelReference Is Nothing Then
			Return Nothing
		End If

		' Returns Nothing when the abstract definition has no level with the referenced index.
		Return abstractNumbering.Elements(Of Level)().FirstOrDefault(
			 Function(l)
				 Return IsSameVal_OpenXmlSimpleType(l.LevelIndex, numberingProperties.NumberingLevelReference.Val)
			 End Function)
	End Function
End Class
