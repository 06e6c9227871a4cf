' Checks a style-editing task by comparing document line spacing and then the styles of the work
' and answer documents. IsSameStyle is handed to IsSameCollection as the pairwise comparer. Only
' styles whose names are in StyleNames are compared; all others pass. Answer-side properties
' decide which checks run. Two built-in headings get tolerances where their definitions may be
' absent.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>[見出しスタイルの適用]マニュアルの検証用クラス</summary>
Public Class Verifier1_03_01
	Inherits AbstractWordprocessingDocumentVerifier

	''' <summary>変更の必要が無いスタイル名のリスト</summary>
	Private Shared ReadOnly Property StyleNames() As Collections.Generic.List(Of String)
		Get
			' Built once and Shared by all instances. It holds the internal built-in style names
			' plus the Japanese names of the linked character styles.
			If _styleNames Is Nothing Then
				_styleNames = New List(Of String)()

				_styleNames.Add("heading 1")
				_styleNames.Add("heading 2")
				_styleNames.Add("heading 3")
				_styleNames.Add("heading 4")
				_styleNames.Add("heading 5")
				_styleNames.Add("heading 6")
				_styleNames.Add("heading 7")
				_styleNames.Add("heading 8")
				_styleNames.Add("heading 9")
				_styleNames.Add("見出し 1 (文字)")
				_styleNames.Add("見出し 2 (文字)")
				_styleNames.Add("見出し 3 (文字)")
				_styleNames.Add("見出し 4 (文字)")
				_styleNames.Add("見出し 5 (文字)")
				_styleNames.Add("見出し 6 (文字)")
				_styleNames.Add("見出し 7 (文字)")
				_styleNames.Add("見出し 8 (文字)")
				_styleNames.Add("見出し 9 (文字)")
				_styleNames.Add("caption")
				_styleNames.Add("Title")
				_styleNames.Add("表題 (文字)")
				_styleNames.Add("Subtitle")
				_styleNames.Add("副題 (文字)")
				_styleNames.Add("Strong")
				_styleNames.Add("Emphasis")
				_styleNames.Add("No Spacing")
				_styleNames.Add("Quote")
				_styleNames.Add("引用文 (文字)")
				_styleNames.Add("Intense Quote")
				_styleNames.Add("引用文 2 (文字)")
				_styleNames.Add("Subtle Emphasis")
				_styleNames.Add("Intense Emphasis")
				_styleNames.Add("Subtle Reference")
				_styleNames.Add("Intense Reference")
				_styleNames.Add("Book Title")
				_styleNames.Add("TOC Heading")
			End If

			Return _styleNames
		End Get
	End Property
	Private Shared _styleNames As List(Of String)

	''' <summary>操作手順よりにできているか検証</summary>
	''' <returns>操作手順として正しいと判断された場合「True」</returns>
	Protected Overrides Function VerifyInner() As Boolean
		'行間オプションのテスト
		If Not (Me.IsSame(WorkDocument.GetSpacingBetweenLines(), AnswerDocument.GetSpacingBetweenLines())) Then
			Return False
		End If

		'スタイルの検証
		If Not IsSameCollection(WorkDocument.GetStyles, AnswerDocument.GetStyles, AddressOf IsSameStyle) Then
			Return False
		End If

		Return True
	End Function

	''' <summary>指定されたスタイルがあっているか</summary>
	''' <param name="arg0">検証対象</param>
	''' <param name="arg1">期待値</param>
	''' <returns>指定されたスタイルがあっていると判断された場合「True」</returns>
	Protected Function IsSameStyle(arg0 As Style, arg1 As Style) As Boolean
		' Any style not in the list counts as matching. arg0 must have a StyleName, or reading Val
		' throws.
		If (Not StyleNames.Contains(arg0.StyleName.Val.Value)) Then
			Return True
		End If

		'スタイル名があっているかを検証
		If arg0.StyleName.Val.Value <> arg1.StyleName.Val.Value Then
			Return False
		End If

		If Not Me.IsSameVal_OpenXmlLeafElement(Of BasedOn)(arg0.BasedOn, arg1.BasedOn) Then
			Return False
		End If

		If Not Me.IsSameVal_OpenXmlLeafElement(Of UIPriority)(arg0.UIPriority, arg1.UIPriority) Then
			Return False
		End If

		'段落書式の検証
		If Not (arg1.StyleParagraphProperties Is Nothing) Then
			If Not Me.IsSameVal_OpenXmlLeafElement(Of KeepNext)(arg0.StyleParagraphProperties.KeepNext, arg1.StyleParagraphProperties.KeepNext) Then
				Return False
			End If

			If Not Me.IsSameVal_OpenXmlLeafElement(Of KeepLines)(arg0.StyleParagraphProperties.KeepLines, arg1.StyleParagraphProperties.KeepLines) Then
				Return False
			End If


			' Spacing is compared only when the answer sets it, and the work side's spacing
			' element is read directly.
			If Not (arg1.StyleParagraphProperties.SpacingBetweenLines Is Nothing) Then
				If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.StyleParagraphProperties.SpacingBetweenLines.After, arg1.StyleParagraphProperties.SpacingBetweenLines.After) Then
					Return False
				End If

				'見出し1は実体が存在しない可能性があるスタイルなので段落前の間隔の差異は許容する
				If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.StyleParagraphProperties.SpacingBetweenLines.Before, arg1.StyleParagraphProperties.SpacingBetweenLines.Before) Then
					If Not ("heading 1".Equals(arg0.StyleName.Val.Value)) Then
						Return False
					End If
				End If

				If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.StyleParagraphProperties.SpacingBetweenLines.Line, arg1.StyleParagraphProperties.SpacingBetweenLines.Line) Then
					Return False
				End If

				If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of LineSpacingRuleValues))(arg0.StyleParagraphProperties.SpacingBetweenLines.LineRule, arg1.StyleParagraphProperties.SpacingBetweenLines.LineRule) Then
					Return False
				End If
			End If

			' Outline level is compared even when the answer has no spacing element.
			If Not Me.IsSameVal_OpenXmlLeafElement(Of OutlineLevel)(arg0.StyleParagraphProperties.OutlineLevel, arg1.StyleParagraphProperties.OutlineLevel) Then
				Return False
			End If
		End If
		'文字列の検証
		If Not (arg1.StyleRunProperties Is Nothing) Then
			If Not (arg1.StyleRunProperties.RunFonts Is Nothing) Then
				' Each of the four theme font slots must match on its own.
				If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(arg0.StyleRunProperties.RunFonts.AsciiTheme, arg1.StyleRunProperties.RunFonts.AsciiTheme) Then
					Return False
				End If
				If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(arg0.StyleRunProperties.RunFonts.ComplexScriptTheme, arg1.StyleRunProperties.RunFonts.ComplexScriptTheme) Then
					Return False
				End If
				If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(arg0.StyleRunProperties.RunFonts.EastAsiaTheme, arg1.StyleRunProperties.RunFonts.EastAsiaTheme) Then
					Return False
				End If
				If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(arg0.StyleRunProperties.RunFonts.HighAnsiTheme, arg1.StyleRunProperties.RunFonts.HighAnsiTheme) Then
					Return False
				End If
			End If
			If Not (arg1.StyleRunProperties.Color Is Nothing) Then
				' Theme color, theme shade and the explicit color value must all match.
				If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeColorValues))(arg0.StyleRunProperties.Color.ThemeColor, arg1.StyleRunProperties.Color.ThemeColor) Then
					Return False
				End If
				If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.StyleRunProperties.Color.ThemeShade, arg1.StyleRunProperties.Color.ThemeShade) Then
					Return False
				End If
				If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.StyleRunProperties.Color.Val, arg1.StyleRunProperties.Color.Val) Then
					Return False
				End If
			End If

			'見出し3は実体が存在しない可能性があるスタイルなので文字サイズの差異は許容する
			If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(arg0.StyleRunProperties.FontSize, arg1.StyleRunProperties.FontSize) Then
				If Not ("heading 3".Equals(arg0.StyleName.Val.Value)) Then
					If Not ("見出し 3 (文字)".Equals(arg0.StyleName.Val.Value)) Then
						Return False
					End If
				End If
			End If

			If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSizeComplexScript)(arg0.StyleRunProperties.FontSizeComplexScript, arg1.StyleRunProperties.FontSizeComplexScript) Then
				If Not ("heading 3".Equals(arg0.StyleName.Val.Value)) Then
					If Not ("見出し 3 (文字)".Equals(arg0.StyleName.Val.Value)) Then
						Return False
					End If
				End If
			End If
		End If


		' Reached only when every check that applies has passed.
		Return True
	End Function

End Class
