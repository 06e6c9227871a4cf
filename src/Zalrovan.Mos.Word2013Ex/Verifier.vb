' Grades a Word exercise one task at a time: each class overrides VerifyInner and compares parts
' of the worked document (WorkDocument) with the model answer (AnswerDocument), or checks state
' outside the document. Every check is written as "If Not ... Then Return False", so the first
' mismatch ends the method and True is returned only after every check in that class has passed.
' The checks cover theme colors and fonts, built-in and custom styles, key assignments kept in the
' customization part, a quick style set file on disk, font sizes of runs inside full-width
' parentheses, and document protection settings. The classes share no state; each reads both
' documents through the members it inherits from AbstractWordprocessingDocumentVerifier.
Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml.Office.Word
Imports Zalrovan.Mos.Core

''' <summary>
''' Passes only when the work theme's color scheme has the same name as the answer's and all twelve
''' scheme colors match: dark 1 and 2, light 1 and 2, accents 1 to 6, hyperlink and followed
''' hyperlink.
''' </summary>
Public Class Verifier2_02_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' Each theme is read from the ThemePart of the main document part; a work document without a
    ''' theme or without theme elements fails before any color is compared.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        '既存のテーマを取得
        Dim wTheme As DocumentFormat.OpenXml.Drawing.Theme = WorkDocument.Document.MainDocumentPart.ThemePart.Theme
        If wTheme Is Nothing Then Return False
        Dim wThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = wTheme.ThemeElements
        If wThemeElements Is Nothing Then Return False 'テーマ要素がない場合
        Dim aTheme As DocumentFormat.OpenXml.Drawing.Theme = AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
        Dim aThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = aTheme.ThemeElements


        ' Only the color scheme is read here; the font scheme of the same theme is checked by
        ' Verifier2_03_01, and the font lines listed at the end of this method are comments with
        ' no code behind them.
        Dim wColorScheme As DocumentFormat.OpenXml.Drawing.ColorScheme = wThemeElements.ColorScheme
        Dim aColorScheme As DocumentFormat.OpenXml.Drawing.ColorScheme = aThemeElements.ColorScheme

        'テーマの名前
        If Not IsSameVal_OpenXmlSimpleType(wColorScheme.Name, aColorScheme.Name) Then Return False
        'テキスト/背景－黒’ 白（暗’ 明 1）
        If Not IsSameVal_Color2Type(wColorScheme.Dark1Color, aColorScheme.Dark1Color) Then Return False
        'ハイパーリンク
        If Not IsSameVal_Color2Type(wColorScheme.Hyperlink, aColorScheme.Hyperlink) Then Return False
        'アクセント 1
        If Not IsSameVal_Color2Type(wColorScheme.Accent1Color, aColorScheme.Accent1Color) Then Return False
        'アクセント 2
        If Not IsSameVal_Color2Type(wColorScheme.Accent2Color, aColorScheme.Accent2Color) Then Return False
        'アクセント 3
        If Not IsSameVal_Color2Type(wColorScheme.Accent3Color, aColorScheme.Accent3Color) Then Return False
        'アクセント 4
        If Not IsSameVal_Color2Type(wColorScheme.Accent4Color, aColorScheme.Accent4Color) Then Return False
        'アクセント 5
        If Not IsSameVal_Color2Type(wColorScheme.Accent5Color, aColorScheme.Accent5Color) Then Return False
        'アクセント 6
        If Not IsSameVal_Color2Type(wColorScheme.Accent6Color, aColorScheme.Accent6Color) Then Return False
        'テキスト/背景－白 ’ 黒（暗’ 明 2）
        If Not IsSameVal_Color2Type(wColorScheme.Dark2Color, aColorScheme.Dark2Color) Then Return False
        'テキスト/背景－白 ’ 黒（暗’ 明 1）’（暗’ 明 3）
        If Not IsSameVal_Color2Type(wColorScheme.Light1Color, aColorScheme.Light1Color) Then Return False
        'テキスト/背景－白 ’ 黒（暗’ 明 2）’（暗’ 明 4）
        If Not IsSameVal_Color2Type(wColorScheme.Light2Color, aColorScheme.Light2Color) Then Return False
        '表示済みのハイパーリンク
        If Not IsSameVal_Color2Type(wColorScheme.FollowedHyperlinkColor, aColorScheme.FollowedHyperlinkColor) Then Return False


        'テーマ名によるチェックは除外
        'メジャーのフォント（ラテン文字用） 
        'メジャーのフォント（東アジア言語用） 
        'マイナーのフォント（ラテン文字用） 
        'マイナーのフォント（東アジア言語用） 

        Return True
    End Function
End Class


''' <summary>
''' Passes when the work font scheme has the answer's name and the same Latin and East Asian
''' typefaces for both the major (heading) font and the minor (body) font, four typeface comparisons
''' in all.
''' </summary>
Public Class Verifier2_03_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean

        '既存のテーマを取得
        Dim wTheme As DocumentFormat.OpenXml.Drawing.Theme = WorkDocument.Document.MainDocumentPart.ThemePart.Theme
        If wTheme Is Nothing Then Return False
        Dim wThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = wTheme.ThemeElements
        If wThemeElements Is Nothing Then Return False 'テーマ要素がない場合
        Dim aTheme As DocumentFormat.OpenXml.Drawing.Theme = AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
        Dim aThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = aTheme.ThemeElements


        Dim wFontScheme As DocumentFormat.OpenXml.Drawing.FontScheme = wThemeElements.FontScheme
        Dim aFontScheme As DocumentFormat.OpenXml.Drawing.FontScheme = aThemeElements.FontScheme

        'テーマの名前
        If Not IsSameVal_OpenXmlSimpleType(wFontScheme.Name, aFontScheme.Name) Then Return False

        'メジャーのフォント（ラテン文字用） 
        'メジャーのフォント（東アジア言語用） 
        Dim wMajorFont As DocumentFormat.OpenXml.Drawing.MajorFont = wFontScheme.MajorFont
        Dim aMajorFont As DocumentFormat.OpenXml.Drawing.MajorFont = aFontScheme.MajorFont
        ' A work font scheme that has no major font fails here, before its Latin and East Asian
        ' typefaces are read.
        If wMajorFont Is Nothing Then Return False
        If Not IsSameValue(wMajorFont.LatinFont.Typeface, aMajorFont.LatinFont.Typeface) Then Return False
        If Not IsSameValue(wMajorFont.EastAsianFont.Typeface, aMajorFont.EastAsianFont.Typeface) Then Return False

        'マイナーのフォント（ラテン文字用） 
        'マイナーのフォント（東アジア言語用） 
        Dim wMinorFont As DocumentFormat.OpenXml.Drawing.MinorFont = wFontScheme.MinorFont
        Dim aMinorFont As DocumentFormat.OpenXml.Drawing.MinorFont = aFontScheme.MinorFont
        ' The minor font is checked the same way, and is reached only after both major typefaces
        ' have matched.
        If wMinorFont Is Nothing Then Return False
        If Not IsSameValue(wMinorFont.LatinFont.Typeface, aMinorFont.LatinFont.Typeface) Then Return False
        If Not IsSameValue(wMinorFont.EastAsianFont.Typeface, aMinorFont.EastAsianFont.Typeface) Then Return False

        Return True
    End Function
End Class


''' <summary>
''' Checks the built-in Normal style (spacing after and font color) and then looks for direct
''' formatting on two title paragraphs of the work document.
''' </summary>
Public Class Verifier2_04_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' Passed to GetStyleByName for both the work and the answer document, so both sides are
    ''' checked against the same style.
    ''' </summary>
    Private Const TargetStyleName As String = "Normal"
    Protected Overrides Function VerifyInner() As Boolean

        '標準スタイル(Normal)の取得
        Dim wStyle As Style = WorkDocument.GetStyleByName(TargetStyleName)
        If wStyle Is Nothing Then Return False
        Dim aStyle As Style = AnswerDocument.GetStyleByName(TargetStyleName)


        Dim wStyleParagraphProperties As StyleParagraphProperties = wStyle.StyleParagraphProperties
        ' Spacing after is read from SpacingBetweenLines of the style's paragraph properties, so
        ' the style must carry paragraph properties.
        If wStyleParagraphProperties Is Nothing Then Return False
        Dim aStyleParagraphProperties As StyleParagraphProperties = aStyle.StyleParagraphProperties
        'スタイル話の後の段落間隔
        If Not IsSameVal_OpenXmlSimpleType(wStyleParagraphProperties.SpacingBetweenLines.After, _
                         aStyleParagraphProperties.SpacingBetweenLines.After) Then Return False

        Dim wStyleRunProperties As StyleRunProperties = wStyle.StyleRunProperties
        If wStyleRunProperties Is Nothing Then Return False
        Dim aStyleRunProperties As StyleRunProperties = aStyle.StyleRunProperties

        'Normal 
        'フォントの色
        Dim wColor As Color = wStyleRunProperties.Color
        ' The color is compared through three attributes (value, theme color and theme shade), so
        ' a match needs the same theme color and the same shade, not just the same resolved RGB
        ' value.
        If wColor Is Nothing Then Return False
        Dim aColor As Color = aStyleRunProperties.Color
        If Not IsSameVal_OpenXmlSimpleType(wColor.Val, aColor.Val) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wColor.ThemeColor, aColor.ThemeColor) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wColor.ThemeShade, aColor.ThemeShade) Then Return False


        'その他、不問の文章が
        'ワード旅行は、立体的なイメージ効果と、影付き効果を使用しているか
        'ワード旅行は、太字、下線、色（オレンジ、アクセント2、黒＋基本色45％）の適応をしているか
        'ワード旅行は、線(角なし) - 色：テーマの色 濃青、テキスト 2 、細かい波線、太さ3.75pt 下線の種類に”細かい波線“を使用しているか
        'ワード旅行は、ワードアート“塗りつぶし - ゴールド、アクセントカラー 1; 輪郭 - 背景 1; 光彩” - 華麗（プレースホルダーテキスト）の利用をしているか

        '「ワード旅行」のカスタム操作はNormalスタイルからの基づく設定かのをチェック
        '太字、下線、色（オレンジ、アクセント 2、黒＋基本色 45%）
        Dim wPara1 As Paragraph = WorkDocument.GetParagraph("ワード旅行", False, False, True)
        Dim wPara2 As Paragraph = WorkDocument.GetParagraph("今月のおすすめツアー", False, False, True)
        ' When GetParagraph returns Nothing the block is skipped instead of failing, so a document
        ' that has neither title paragraph passes as long as the Normal style checks passed; when
        ' a paragraph is found it needs at least one borders element, one Bold and one Color
        ' anywhere among its descendants, so a single bold run is enough.
        If wPara1 IsNot Nothing Then
            '段落罫線の取得
            If wPara1.Descendants(Of ParagraphBorders).Count = 0 Then Return False
            '太字 
            If wPara1.Descendants(Of Bold).Count = 0 Then Return False
            'フォントの色の取得
            If wPara1.Descendants(Of Color).Count = 0 Then Return False
        End If
        ' Same three existence checks for the second title paragraph; no value is compared, only
        ' that each element is present.
        If wPara2 IsNot Nothing Then
            '段落罫線の取得
            If wPara2.Descendants(Of ParagraphBorders).Count = 0 Then Return False
            '太字 
            If wPara2.Descendants(Of Bold).Count = 0 Then Return False
            'フォントの色の取得
            If wPara2.Descendants(Of Color).Count = 0 Then Return False
        End If
        Return True
    End Function
End Class

''' <summary>
''' Checks the built-in heading 1 style against the answer: spacing before, line spacing and its
''' rule, justification, the left paragraph border, font color and the first Width element of its
''' run properties.
''' </summary>
Public Class Verifier2_05_01
    Inherits AbstractWordprocessingDocumentVerifier
    Private Const TargetStyleName As String = "heading 1"
    Protected Overrides Function VerifyInner() As Boolean

        '既存のテーマを取得
        Dim wStyle As Style = WorkDocument.GetStyleByName(TargetStyleName)
        If wStyle Is Nothing Then Return False
        Dim aStyle As Style = AnswerDocument.GetStyleByName(TargetStyleName)


        Dim wStyleParagraphProperties As StyleParagraphProperties = wStyle.StyleParagraphProperties
        If wStyleParagraphProperties Is Nothing Then Return False
        Dim aStyleParagraphProperties As StyleParagraphProperties = aStyle.StyleParagraphProperties

        'スタイル話の前の段落間隔
        'スタイルに間隔（行間）
        'スタイルの行間
        Dim wStyleSpacingBetweenLines As SpacingBetweenLines = wStyleParagraphProperties.SpacingBetweenLines
        Dim aStyleSpacingBetweenLines As SpacingBetweenLines = aStyleParagraphProperties.SpacingBetweenLines
        ' Line and LineRule are compared separately because the same line value means different
        ' spacing under different rules.
        If Not IsSameVal_OpenXmlSimpleType(wStyleSpacingBetweenLines.Before, aStyleSpacingBetweenLines.Before) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wStyleSpacingBetweenLines.Line, aStyleSpacingBetweenLines.Line) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wStyleSpacingBetweenLines.LineRule, aStyleSpacingBetweenLines.LineRule) Then Return False

        '文字列の配置
        If Not IsSameVal_OpenXmlLeafElement(wStyleParagraphProperties.Justification, aStyleParagraphProperties.Justification) Then Return False

        'ボーダー - 左の罫線(輪郭)  
        Dim wStyleParagraphBorders As ParagraphBorders = wStyleParagraphProperties.ParagraphBorders
        ' A style without paragraph borders fails; when borders exist, only the left border is
        ' compared, so top, right and bottom borders may differ freely.
        If wStyleParagraphBorders Is Nothing Then Return False
        Dim aStyleParagraphBorders As ParagraphBorders = aStyleParagraphProperties.ParagraphBorders

        '色：テーマの色 濃紫、テキスト 2 、細かい波線、太さ3.75pt
        Dim wLeftBorder As LeftBorder = wStyleParagraphBorders.LeftBorder
        Dim aLeftBorder As LeftBorder = aStyleParagraphBorders.LeftBorder

        ' Style, size, space and color of the left border are compared one by one, and the theme
        ' color after them, so a border that resolves to the same RGB but has no theme color link
        ' does not match.
        If Not IsSameVal_OpenXmlSimpleType(wLeftBorder.Val, aLeftBorder.Val) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wLeftBorder.Size, aLeftBorder.Size) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wLeftBorder.Space, aLeftBorder.Space) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wLeftBorder.Color, aLeftBorder.Color) Then Return False


        If Not IsSameVal_OpenXmlSimpleType(wLeftBorder.ThemeColor, aLeftBorder.ThemeColor) Then Return False

        Dim wStyleRunProperties1 As StyleRunProperties = wStyle.StyleRunProperties
        If wStyleRunProperties1 Is Nothing Then Return False
        Dim aStyleRunProperties1 As StyleRunProperties = aStyle.StyleRunProperties

        'フォントの色の取得
        Dim wColor As Color = wStyleRunProperties1.Color
        ' The run color of the style is compared by value, theme color and theme shade, as for the
        ' Normal style.
        If wColor Is Nothing Then Return False
        Dim aColor As Color = aStyleRunProperties1.Color
        If Not IsSameVal_OpenXmlSimpleType(wColor.Val, aColor.Val) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wColor.ThemeColor, aColor.ThemeColor) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(wColor.ThemeShade, aColor.ThemeShade) Then Return False

        'スパン幅の取得
        Dim wWidth As Width = wStyleRunProperties1.Elements(Of Width).FirstOrDefault
        Dim aWidth As Width = aStyleRunProperties1.Elements(Of Width).FirstOrDefault
        If Not IsSameVal_OpenXmlLeafElement(wWidth, aWidth) Then Return False


        'その他、不問の項目
        '改ページの位置
        '段落番号
        '影付き
        'ワードの旅行は、かんたん罫線の”囲み”を適応していることを


        Return True
    End Function
End Class


''' <summary>
''' Checks the custom style "共通" against the model answer. In Practice and Real mode it also
''' requires that neither this style nor its character variant is applied.
''' </summary>
Public Class Verifier2_06_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' Looked up by name in both documents; the character variant is looked up under the same name
    ''' followed by " (文字)".
    ''' </summary>
    Private Const StyleName As String = "共通"
    Protected Overrides Function VerifyInner() As Boolean

        '共通スタイルの取得
        Dim wStyle As Style = WorkDocument.GetStyleByName(StyleName)
        Dim aStyle As Style = AnswerDocument.GetStyleByName(StyleName)

        'スタイルの種類
        If Not IsSameVal_OpenXmlSimpleType(wStyle.Type, aStyle.Type) Then Return False

        '基準スタイルの取得
        Dim wBaseStyle As Style = WorkDocument.GetStyle(wStyle.BasedOn)
        Dim aBaseStyle As Style = AnswerDocument.GetStyle(aStyle.BasedOn)

        '基準スタイルの確認
        If Not IsSameVal_OpenXmlLeafElement(wBaseStyle.StyleName, aBaseStyle.StyleName) Then Return False

        Dim wStyleRunProperties As StyleRunProperties = wStyle.StyleRunProperties
        Dim aStyleRunProperties As StyleRunProperties = aStyle.StyleRunProperties

        'フォント
        'フォントのサイズ
        If Not IsSameVal_OpenXmlLeafElement(wStyleRunProperties.FontSize, aStyleRunProperties.FontSize) Then Return False
        'フォントの色
        If Not IsSameVal_OpenXmlLeafElement(wStyleRunProperties.Color, aStyleRunProperties.Color) Then Return False
        '太字
        If Not IsSameVal_OpenXmlLeafElement(wStyleRunProperties.Bold, aStyleRunProperties.Bold) Then Return False
        '斜体
        If Not IsSameVal_OpenXmlLeafElement(wStyleRunProperties.Italic, aStyleRunProperties.Italic) Then Return False

        Dim wStyleParagraphProperties As StyleParagraphProperties = wStyle.StyleParagraphProperties
        Dim aStyleParagraphProperties As StyleParagraphProperties = aStyle.StyleParagraphProperties

        '段落
        '文字列の配置
        If Not IsSameVal_OpenXmlLeafElement(wStyleParagraphProperties.Justification, aStyleParagraphProperties.Justification) Then Return False

        ' Practice and Real run the same two usage checks; with any other TestMode value the
        ' method returns True after the formatting checks alone; Nothing is passed where
        ' Verifier2_07_01 passes a list of paragraphs.
        If Mode = TestMode.Practice Then
            '共通スタイルを適用した段落は存在しないか
            If IsUsedStyle(WorkDocument, WorkDocument.GetStyleByName(StyleName), Nothing) Then Return False
            '共通（文字）スタイルを適用した段落は存在しないか
            If IsUsedStyle(WorkDocument, WorkDocument.GetStyleByName("共通 (文字)"), Nothing) Then Return False

        ElseIf Mode = TestMode.Real Then
            '共通スタイルを適用した段落は存在しないか
            If IsUsedStyle(WorkDocument, WorkDocument.GetStyleByName(StyleName), Nothing) Then Return False
            '共通（文字）スタイルを適用した段落は存在しないか
            If IsUsedStyle(WorkDocument, WorkDocument.GetStyleByName("共通 (文字)"), Nothing) Then Return False

        End If

        Return True
    End Function
End Class


''' <summary>
''' Checks the custom style "説明" and its key assignment saved in the template customizations. In
''' Real mode it also checks where the style is applied.
''' </summary>
Public Class Verifier2_07_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' Name of the custom style; its character variant is looked up as "説明 (文字)".
    ''' </summary>
    Private Const StyleName As String = "説明"
    Protected Overrides Function VerifyInner() As Boolean

        'スタイルの取得
        Dim wStyle As Style = WorkDocument.GetStyleByName(StyleName)
        Dim aStyle As Style = AnswerDocument.GetStyleByName(StyleName)

        'スタイルの種類
        If Not IsSameVal_OpenXmlSimpleType(wStyle.Type, aStyle.Type) Then Return False
        '基準スタイルの取得
        Dim wBaseStyle As Style = WorkDocument.GetStyle(wStyle.BasedOn)
        Dim aBaseStyle As Style = AnswerDocument.GetStyle(aStyle.BasedOn)
        '基準スタイルの確認
        If Not IsSameVal_OpenXmlLeafElement(wBaseStyle.StyleName, aBaseStyle.StyleName) Then Return False

        Dim wStyleRunProperties As StyleRunProperties = wStyle.StyleRunProperties
        Dim aStyleRunProperties As StyleRunProperties = aStyle.StyleRunProperties

        'フォント
        'フォントのサイズ
        If Not IsSameVal_OpenXmlLeafElement(wStyleRunProperties.FontSize, aStyleRunProperties.FontSize) Then Return False
        'フォントの色
        If Not IsSameVal_OpenXmlLeafElement(wStyleRunProperties.Color, aStyleRunProperties.Color) Then Return False
        '追加したキーの割り当て

        'テンプレート保存
        Dim wTemplateCommandGroups As TemplateCommandGroup = WorkDocument.Document.MainDocumentPart.CustomizationPart.TemplateCommandGroup
        ' Key assignments are read from the TemplateCommandGroup of each main document part's
        ' CustomizationPart, which holds customizations saved with the template.
        Dim aTemplateCommandGroups As TemplateCommandGroup = AnswerDocument.Document.MainDocumentPart.CustomizationPart.TemplateCommandGroup


        ' Every KeyMapEntry below the work command group is a candidate, while on the answer side
        ' only the first entry is used as the key to look for.
        Dim wKeyMaps As IEnumerable(Of KeyMapEntry) = wTemplateCommandGroups.Descendants(Of KeyMapEntry)

        'テンプレート保存した設定にキーの割り当てがあるか確認
        Dim aKeyMap As KeyMapEntry = aTemplateCommandGroups.Descendants(Of KeyMapEntry).FirstOrDefault


        ' The loop never breaks and only ever sets the flag to True, so a match on any entry is
        ' enough; with three work entries where only the second has the answer's primary key code,
        ' the flag is set on the second pass and stays True.
        Dim isFounded As Boolean = False
        For Each wKeyMap As KeyMapEntry In wKeyMaps
            If IsSameVal_OpenXmlSimpleType(wKeyMap.KeyCodePrimary, aKeyMap.KeyCodePrimary) Then
                isFounded = True
            End If
        Next

        If Not isFounded Then Return False


        ' Usage of the style is checked only in Real mode; other modes stop after the key
        ' assignment check.
        If Mode = TestMode.Real Then
            'その他、不問

            '説明スタイルを適用している文字列の検索
            Dim wParas As New List(Of Paragraph)
            '各コンテンツのコントロール
            For Each elm As AlternateContent In WorkDocument.Body.Descendants(Of AlternateContent)
                Dim wSDTParagraphs As IEnumerable(Of Paragraph) = elm.Descendants(Of Paragraph)
                Dim wPara As Paragraph = wSDTParagraphs.FirstOrDefault(Function(p) String.Equals("国宝4城", GetText(p)))
                If wPara Is Nothing Then
                    Continue For
                Else
                    wParas.AddRange(wSDTParagraphs)
                    ' Remove takes out only the first equal item, so if the same text occurs again
                    ' inside one AlternateContent, the later copies stay in the list.
                    wParas.Remove(wPara)
                End If
            Next

            '説明スタイルを適用している文字列がないか
            If IsUsedStyle(WorkDocument, WorkDocument.GetStyleByName(StyleName), wParas) Then Return False
            '説明文字スタイルを適用している文字列がないか
            If IsUsedStyle(WorkDocument, WorkDocument.GetStyleByName("説明 (文字)"), wParas) Then Return False
        End If

        Return True
    End Function
End Class


Public Class Verifier2_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Only the file name is fixed; the directory comes from
    ''' SettingsWorkerBase.GetRoamingQuickStylesPath at run time.
    ''' </summary>
    Private Const FileName As String = "おすすめツアー.dotx"

    Protected Overrides Function VerifyInner() As Boolean

        'クイックスタイルセットのディレクトリ
        Dim dir As DirectoryInfo = SettingsWorkerBase.GetRoamingQuickStylesPath()

        ' Path.Combine joins the quick styles directory and the template file name into the full
        ' path that is tested.
        Dim file As New FileInfo(Path.Combine(dir.FullName, FileName))

        ' Passes only when the file exists; its content is not opened and the answer document is
        ' not used at all.
        Return file.Exists
    End Function
End Class
''' <summary>
''' Collects every run of the main document that is inside full-width parentheses and requires each
''' one to have a font size of "18".
''' </summary>
Public Class Verifier2_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    '（.*）
    Private Const SingleFormat As String = "（.*）"
    '^（
    Private Const StartFormat As String = "^（"
    '）$
    Private Const EndFormat As String = "）$"

    ''' <summary>
    ''' Runs are visited in document order and only the first Text child of each run is matched, so
    ''' text in later Text elements of the same run is ignored.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim foundRunList As New List(Of Run)
        Dim isNowSearching As Boolean = False
        For Each elmRun As Run In WorkDocument.Document.MainDocumentPart.Document.Descendants(Of Run)
            Dim elmText As Text = elmRun.Elements(Of Text).FirstOrDefault
            If elmText Is Nothing Then Continue For
            ' The unanchored pattern matches a run holding both parentheses, for example "（約2時間）",
            ' which is collected without entering search mode; a run "（約" matches only the start
            ' pattern, turns searching on, and the runs that follow are collected until one ending
            ' in "）" turns it off again.
            If Regex.IsMatch(elmText.Text, SingleFormat) Then
                '"（.*）"に一致する段落を登録
                foundRunList.Add(elmRun)
            ElseIf Regex.IsMatch(elmText.Text, StartFormat) Then
                '"^（"に部分一致するテキストの場合
                isNowSearching = True
                foundRunList.Add(elmRun)
            ElseIf isNowSearching = True Then
                '"）$"に部分一致するテキストの場合
                If Regex.IsMatch(elmText.Text, EndFormat) Then
                    isNowSearching = False
                End If
                foundRunList.Add(elmRun)
            End If
        Next


        ' A document with no run in parentheses fails rather than passing empty.
        If foundRunList.Count = 0 Then Return False

        ' Every collected run needs its own RunProperties with FontSize; formatting that comes
        ' only from a style does not count here.
        For Each elmRun2 As Run In foundRunList

            Dim elmRunProp As RunProperties = elmRun2.RunProperties

            If elmRunProp Is Nothing Then Return False
            ' FontSize is stored in half-points, so "18" means 9 pt; the value is compared as a
            ' string, so a size written in another form does not match.
            If elmRunProp.FontSize.Val.Value <> "18" Then Return False
        Next

        Return True
    End Function
End Class
''' <summary>
''' Compares the document protection settings of the work document with the answer's: enforcement,
''' formatting restriction, the StyleLockThemesPart and the editing restriction.
''' </summary>
Public Class Verifier2_10_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean

        Dim wDocProt As DocumentProtection = WorkDocument.Settings.DocumentProtection
        ' Protection is read from the Settings of each document; enforcement and formatting are
        ' both compared because formatting restrictions take effect only when enforcement is on.
        Dim aDocProt As DocumentProtection = AnswerDocument.Settings.DocumentProtection
        '書式の制限
        If Not IsSameVal_OpenXmlSimpleType(wDocProt.Enforcement, aDocProt.Enforcement) Then Return False
        '書式設定
        If Not IsSameVal_OpenXmlSimpleType(wDocProt.Formatting, aDocProt.Formatting) Then Return False

        'テーマによるスタイルの並び順
        Dim wStyleLockTheme As StyleLockThemesPart = WorkDocument.Settings.StyleLockThemesPart
        Dim aStyleLockTheme As StyleLockThemesPart = AnswerDocument.Settings.StyleLockThemesPart
        ' The StyleLockThemesPart of each side is compared as a whole by
        ' IsSameVal_OpenXmlLeafElement, and the editing restriction is checked only after it
        ' matches.
        If Not IsSameVal_OpenXmlLeafElement(wStyleLockTheme, aStyleLockTheme) Then Return False

        '文書内容の編集
        If Not IsSameVal_OpenXmlSimpleType(wDocProt.Edit, aDocProt.Edit) Then Return False


        Return True
    End Function

End Class
