' Grades a Word exercise by finding the drawing shape whose TextBoxInfo2 text contains "国宝4城" and
' then inspecting its anchor, its style and its text box paragraphs. VerifyInner requires square
' wrapping on both sides, placement at the top right of the margin, the Practice-mode style
' colours, a bordered title paragraph, and body paragraphs that match Texts by position.
' VerifyInnerMistake fails if WorkDocument.GetParagraph finds any Texts entry, and then checks run
' colours and sizes inside the same text box. Both methods return True only when the text box
' reaches a paragraph at index 12 and no check fails.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Dr = DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports Zalrovan.Mos.Core

Public Class Verifier2_21_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>
	''' Expected body text keyed by paragraph position in the text box. Key 1 is the second
	''' paragraph, because index 0 is the title, which is checked separately. Keys run from 1 to 12,
	''' so Texts.Count is also the last valid index.
	''' </summary>
	Private ReadOnly Texts As New Dictionary(Of Integer, String) From
		{
			{1, "◆姫路城"},
			{2, "所在地：兵庫県姫路市"},
			{3, "三つの小天守は連立式と呼ばれ、それらを結ぶ渡櫓を含めた部分が国宝に指定。別名は白鷺城。"},
			{4, "◆彦根城"},
			{5, "所在地：滋賀県彦根市"},
			{6, "標高163ｍの彦根山を利用した平山城。国宝の天守とその周囲を巡るように重要文化財の各櫓からなる。"},
			{7, "◆犬山城"},
			{8, "所在地：愛知県犬山市"},
			{9, "室町時代に築かれ、現存する天守は日本最古の様式。平成16年までは日本唯一の個人所有の城だった。"},
			{10, "◆松本城"},
			{11, "所在地：長野県松本市"},
			{12, "盆地に築かれた平城。大天守と月見櫓は、結複合式天守と呼び、他にはない松本城の特徴的な構造である。"}
		}

	''' <summary>
	''' 判定処理
	''' </summary>
	''' <returns>判定結果(True:正解 False:不正解)</returns>
	Protected Overrides Function VerifyInner() As Boolean
		Dim shape As Dr.PresetGeometry = Nothing

		' The first PresetGeometry inside a WordprocessingShape whose TextBoxInfo2 contains the
		' title is used. Geometry outside such a shape is skipped.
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

		' Any wrap type other than WrapSquare fails here, before WrapText is read.
		Dim wrap = anch.Elements(Of WrapSquare)().FirstOrDefault
		If wrap Is Nothing Then
			Return False
		End If

		'折り返し：四角
		If wrap.WrapText.Value <> WrapTextValues.BothSides Then
			Return False
		End If

		'図形の位置：水平＝右、垂直＝上
		If anch.HorizontalPosition.RelativeFrom.Value <> HorizontalRelativePositionValues.Margin OrElse
				Not "right".Equals(anch.HorizontalPosition.HorizontalAlignment.InnerText) Then
			Return False
		End If
		If anch.VerticalPosition.RelativeFrom.Value <> VerticalRelativePositionValues.Margin OrElse
				Not "top".Equals(anch.VerticalPosition.VerticalAlignment.InnerText) Then
			Return False
		End If

		Dim wpShape = anch.Descendants(Of WordprocessingShape)().FirstOrDefault
		If wpShape Is Nothing Then
			Return False
		End If
		Dim shpre = wpShape.Elements(Of ShapeStyle)().FirstOrDefault
		If shpre Is Nothing Then
			Return False
		End If
		' Style colours are checked only in Practice mode. Other modes accept any shape style.
		If Me.Mode = TestMode.Practice Then
			'「図形のスタイル」：「枠線-強調色」
			If shpre.LineReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Accent1 OrElse
					shpre.FillReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Light1 OrElse
					shpre.EffectReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Accent1 OrElse
					shpre.FontReference.SchemeColor.Val.Value <> Dr.SchemeColorValues.Dark1 Then
				Return False
			End If
		End If

		'テキストの内容
		Dim txtbox = wpShape.Descendants(Of TextBoxContent)().FirstOrDefault
		If txtbox Is Nothing Then
			Return False
		End If

		' result becomes True only at index 12, so a text box with fewer than 13 paragraphs
		' returns False even if every paragraph passes.
		Dim result As Boolean = False
		For Each item In txtbox.Elements(Of Paragraph)()
			Dim index = txtbox.Elements(Of Paragraph)().IndexOf(item)
			If index = 0 Then
				If Not "国宝4城".Equals(item.InnerText) Then
					Return False
				End If

				'BorderPropEx
				Dim bp = item.ParagraphProperties
				If bp Is Nothing Then
					Return False
				End If

				Dim pbdr = bp.ParagraphBorders
				If pbdr Is Nothing Then
					Return False
				End If

				' Paragraph border sizes are in eighths of a point, so the left border is a 10 pt
				' bar (80) and the bottom border a 1 pt rule (8). Both sit 4 pt from the text and
				' use Text1 with tint 80.
				If Not "FF9022".Equals(pbdr.LeftBorder.Color.Value.ToString) Then
					Return False
				End If

				If pbdr.LeftBorder.Space.Value <> 4 Then
					Return False
				End If

				If pbdr.LeftBorder.Size.Value <> 80 Then
					Return False
				End If

				If pbdr.LeftBorder.ThemeColor.Value <> ThemeColorValues.Text1 Then
					Return False
				End If

				If Not "80".Equals(pbdr.LeftBorder.ThemeTint.Value) Then
					Return False
				End If

				If pbdr.LeftBorder.Val.Value <> BorderValues.Single Then
					Return False
				End If

				If Not "FF9022".Equals(pbdr.BottomBorder.Color.Value.ToString) Then
					Return False
				End If

				If pbdr.BottomBorder.Space.Value <> 4 Then
					Return False
				End If

				If pbdr.BottomBorder.Size.Value <> 8 Then
					Return False
				End If

				If pbdr.BottomBorder.ThemeColor.Value <> ThemeColorValues.Text1 Then
					Return False
				End If

				If Not "80".Equals(pbdr.BottomBorder.ThemeTint.Value) Then
					Return False
				End If

				If pbdr.BottomBorder.Val.Value <> BorderValues.Single Then
					Return False
				End If

			Else
				' Each run must have exactly two child elements and one or two run properties, one
				' of which is an East Asian font hint. A run with extra formatting fails.
				For Each runItem In item.Elements(Of Run)()
					If runItem.Elements().Count <> 2 Then
						Return False
					End If
					If runItem.RunProperties.Elements().Count <> 1 AndAlso runItem.RunProperties.Elements().Count <> 2 Then
						Return False
					End If
					If runItem.RunProperties.RunFonts.Hint.Value <> FontTypeHintValues.EastAsia Then
						Return False
					End If
				Next

				'テキスト内容
				If Not String.IsNullOrWhiteSpace(item.InnerText) Then
					' A non-blank paragraph at index 13 exceeds Texts.Count (12) and fails. A
					' blank one at that index is skipped, so trailing empty paragraphs are
					' tolerated. A blank paragraph at index 12 or lower still reaches the
					' comparison below and fails.
					If Texts.Count < index Then
						Return False
					End If
				ElseIf Texts.Count < index Then
					Continue For
				End If

				If Not Texts(index).Equals(item.InnerText) Then
					Return False
				End If
			End If

			' Paragraphs after index 12 are still checked and can still return False.
			If index = 12 Then
				result = True
			End If
		Next

		Return result
	End Function

	''' <summary>
	''' 誤り判定処理
	''' </summary>
	''' <returns>判定結果(True:正解 False:不正解)</returns>
	Protected Overrides Function VerifyInnerMistake() As Boolean
		'テキストの内容
		For Each item In Texts.Values
			' This check runs before the shape search.
			If WorkDocument.GetParagraph(item, False, True, True) IsNot Nothing Then
				Return False
			End If
		Next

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

		Dim wpShape = anch.Descendants(Of WordprocessingShape)().FirstOrDefault
		If wpShape Is Nothing Then
			Return False
		End If

		'テキストの内容
		Dim txtbox = wpShape.Descendants(Of TextBoxContent)().FirstOrDefault
		If txtbox Is Nothing Then
			Return False
		End If

		Dim result As Boolean = False
		For Each item In txtbox.Elements(Of Paragraph)()
			Dim index = txtbox.Elements(Of Paragraph)().IndexOf(item)
			If index = 0 Then
				For Each runItem In item.Elements(Of Run)()
					Dim rp = runItem.RunProperties
					' Run sizes are in half-points, so "27" means 13.5 pt. Each title run needs
					' colour 874300 at that size for both regular and complex-script text.
					If Not "874300".Equals(rp.Color.Val.Value) Then
						Return False
					End If
					If Not "27".Equals(rp.FontSize.Val.Value) Then
						Return False
					End If
					If Not "27".Equals(rp.FontSizeComplexScript.Val.Value) Then
						Return False
					End If
				Next
			Else
				For Each runItem In item.Elements(Of Run)()
					Dim rp = runItem.RunProperties
					' Every run after the title must be coloured 808080.
					If Not "808080".Equals(rp.Color.Val.Value) Then
						Return False
					End If
				Next
			End If

			If index = 12 Then
				result = True
			End If
		Next

		Return result
	End Function
End Class
