Imports System.IO
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 読み取り専用で開いた Word 文書 (.docx) です。採点クラスが文書の段落・スタイル・番号・図などを取得するのに使います。
''' </summary>
Public Class WordprocessingDocument
    Inherits OpenXmlDocument

#Region "Constructor"
    ''' <summary>
    ''' ファイルを読み取り専用で開きます。Word が開いたままのファイルも読めるよう、内容をメモリに読み込んでから開きます。
    ''' </summary>
    ''' <param name="file">Word 文書</param>
    Public Sub New(ByVal file As FileInfo)
        ' The FileStream is closed as soon as the copy ends, so the package works only on the
        ' memory copy and the file on disk is not held while the document is in use.
        Dim memory As New MemoryStream()
        Using stream As New FileStream(file.FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            stream.CopyTo(memory)
        End Using
        ' CopyTo leaves the memory stream positioned at its end. Without rewinding it, Open would
        ' start reading after the last byte and find no package.
        memory.Position = 0
        ' False opens the package read-only. The Document property casts Package back to this
        ' type.
        Me.Package = Packaging.WordprocessingDocument.Open(memory, False)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' OpenXml SDK の文書パッケージを取得します。
    ''' </summary>
    Public ReadOnly Property Document() As Packaging.WordprocessingDocument
        Get
            ' The cast holds because the constructor stores a Packaging.WordprocessingDocument in
            ' Package.
            Return CType(Me.Package, Packaging.WordprocessingDocument)
        End Get
    End Property

    ''' <summary>
    ''' 本文 (w:body) を取得します。
    ''' </summary>
    Public ReadOnly Property Body() As Body
        Get
            Return Me.Document.MainDocumentPart.Document.Body
        End Get
    End Property

    ''' <summary>
    ''' 本文のすべての段落 (表・テキスト ボックス・コンテンツ コントロール内を含む、文書の順) を取得します。
    ''' </summary>
    Public ReadOnly Property Paragraphs() As ParagraphsWrapper
        Get
            ' Each access builds a new list of new wrappers from the current paragraphs, and
            ' nothing is cached. Keep the result in a variable rather than reading this property
            ' inside a loop.
            Dim wrappers As New ParagraphsWrapper()
            For Each paragraph As Paragraph In Me.GetParagraphs()
                wrappers.Add(New ParagraphWrapper(Me, paragraph))
            Next
            Return wrappers
        End Get
    End Property

    ''' <summary>
    ''' 本文のセクション (w:body 直下の w:sectPr) の余白を取得します。
    ''' </summary>
    Public ReadOnly Property PageMargin() As PageMargin
        Get
            ' Only the section properties directly under w:body are read, which cover the last
            ' section of the document. Section breaks stored inside paragraphs are not considered.
            Dim sectionProperties As SectionProperties = Me.GetSectionProperties()
            If sectionProperties Is Nothing Then
                Return Nothing
            End If
            ' This is Nothing when the section properties have no w:pgMar.
            Return sectionProperties.GetFirstChild(Of PageMargin)()
        End Get
    End Property

    ''' <summary>
    ''' 番号定義のパーツを取得します。ないときは Nothing です。
    ''' </summary>
    Public ReadOnly Property NumberingDefinitionsPart() As NumberingDefinitionsPart
        Get
            Return Me.Document.MainDocumentPart.NumberingDefinitionsPart
        End Get
    End Property

    ''' <summary>
    ''' 文書の設定 (settings.xml) を取得します。
    ''' </summary>
    Public ReadOnly Property Settings() As SettingsWrapper
        Get
            ' A new wrapper is made on every access. The wrapper reads the settings part again for
            ' each of its properties.
            Return New SettingsWrapper(Me)
        End Get
    End Property

    ''' <summary>
    ''' 文書のプロパティのタイトルを取得します。
    ''' </summary>
    Public ReadOnly Property Title() As String
        Get
            Return Me.Document.PackageProperties.Title
        End Get
    End Property

    ''' <summary>
    ''' 文書のプロパティのサブタイトル (件名) を取得します。
    ''' </summary>
    Public ReadOnly Property SubTitle() As String
        Get
            ' SubTitle maps to the package's core Subject property.
            Return Me.Document.PackageProperties.Subject
        End Get
    End Property

    ''' <summary>
    ''' 文書のプロパティのタグ (キーワード) を取得します。
    ''' </summary>
    Public ReadOnly Property Keywords() As String
        Get
            Return Me.Document.PackageProperties.Keywords
        End Get
    End Property

    ''' <summary>
    ''' 文書のプロパティのコメントを取得します。
    ''' </summary>
    Public ReadOnly Property Comment() As String
        Get
            ' Comment maps to the package's core Description property.
            Return Me.Document.PackageProperties.Description
        End Get
    End Property

    ''' <summary>
    ''' 文書のプロパティの分類を取得します。
    ''' </summary>
    Public ReadOnly Property Category() As String
        Get
            Return Me.Document.PackageProperties.Category
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' 文書を閉じます。
    ''' </summary>
    Public Sub Close()
        ' Close is simply Dispose. After it runs, no property or method that reaches the package
        ' should be used.
        Me.Dispose()
    End Sub

#Region "Paragraph"
    ''' <summary>
    ''' 本文のすべての段落 (表・テキスト ボックス・コンテンツ コントロール内を含む、文書の順) を取得します。
    ''' </summary>
    Public Function GetParagraphs() As List(Of Paragraph)
        ' Descendants walks depth-first, so paragraphs inside a table or text box appear at the
        ' place where that container sits. The returned list is a snapshot.
        Return Me.Body.Descendants(Of Paragraph)().ToList()
    End Function

    ''' <summary>
    ''' 本文の段落を位置 (0 から) で取得します。
    ''' </summary>
    Public Function GetParagraphs(ByVal index As Integer) As Paragraph
        ' All paragraphs are collected again on every call. An index outside the list throws
        ' ArgumentOutOfRangeException. If the body starts with a table, index 0 is the first
        ' paragraph of its first cell.
        Return Me.GetParagraphs()(index)
    End Function

    ''' <summary>
    ''' 文字列に合う段落をすべて文書の順に取得します。引数は GetParagraph と同じです。
    ''' </summary>
    Public Function GetParagraphs(ByVal text As String, ByVal isPartialMatch As Boolean, ByVal isTrim As Boolean, ByVal isExcludeContentControl As Boolean) As IEnumerable(Of Paragraph)
        ' Where is evaluated lazily, so the filter runs only when the result is enumerated.
        ' GetParagraph stops at the first match. For example, a paragraph whose text is " Summary"
        ' plus a line break matches "Summary" with isTrim True and isPartialMatch False, but fails
        ' with isTrim False.
        Return Me.GetParagraphs().Where(
            Function(paragraph)
                ' The content-control check runs before any text is built. Only a block-level
                ' content control (SdtBlock) ancestor excludes a paragraph.
                If isExcludeContentControl AndAlso paragraph.Ancestors(Of SdtBlock)().Any() Then
                    Return False
                End If
                ' Text comes from ParagraphWrapper.Text, so breaks arrive as line breaks and tabs
                ' as tab characters, and text boxes inside the paragraph are left out.
                Dim paragraphText As String = New ParagraphWrapper(Me, paragraph).Text
                ' Trim also removes the line break that a leading page or column break turns into.
                If isTrim Then
                    paragraphText = paragraphText.Trim()
                End If
                If isPartialMatch Then
                    ' String.Contains uses an ordinal match against any part of the paragraph
                    ' text.
                    Return paragraphText.Contains(text)
                End If
                Return paragraphText = text
            End Function)
    End Function

    ''' <summary>
    ''' 文字列に合う最初の段落を取得します。ないときは Nothing です。
    ''' 段落の文字列は ParagraphWrapper.Text (改行は改行、タブはタブ) で、本文のすべての段落 (表・テキスト ボックス内を含む) を文書の順に探します。
    ''' </summary>
    ''' <param name="text">探す文字列</param>
    ''' <param name="isPartialMatch">True: 段落の文字列の一部 (「足」「膨らみます。」のような段落の先頭・末尾の一部や文の一部) に合えばよい。False: 段落の文字列全体と一致すること。</param>
    ''' <param name="isTrim">True: 段落の前後の空白・改行 (段落の先頭の段区切りや改ページなど) を除いて比べる。False: そのまま比べる。</param>
    ''' <param name="isExcludeContentControl">True: コンテンツ コントロール (w:sdt、自動作成の目次など) 内の段落は探さない (見出しの「目次」と目次の中の「目次」を区別する)。False: その中の段落も探す。</param>
    Public Function GetParagraph(ByVal text As String, ByVal isPartialMatch As Boolean, ByVal isTrim As Boolean, ByVal isExcludeContentControl As Boolean) As Paragraph
        ' The first match in document order wins. When the same text appears twice, the earlier
        ' paragraph is returned.
        Return Me.GetParagraphs(text, isPartialMatch, isTrim, isExcludeContentControl).FirstOrDefault()
    End Function

    ''' <summary>
    ''' 文字列に合う段落の段落書式を取得します。isPartialMatch は GetParagraph と同じです。
    ''' </summary>
    Public Function GetParagraphProperties(ByVal text As String, ByVal isPartialMatch As Boolean) As ParagraphProperties
        ' Trimming is off and paragraphs inside block content controls are skipped, so an entry
        ' inside a table of contents is never found here. The result is also Nothing when the
        ' matched paragraph has no w:pPr.
        Dim paragraph As Paragraph = Me.GetParagraph(text, isPartialMatch, False, True)
        If paragraph Is Nothing Then
            Return Nothing
        End If
        Return paragraph.ParagraphProperties
    End Function

    ''' <summary>
    ''' 要素の最初の段落を取得します。
    ''' </summary>
    Public Function GetFirstParagraph(ByVal element As OpenXmlElement) As Paragraph
        ' Descendants excludes the element itself. Passing a Paragraph therefore returns a
        ' paragraph nested inside it, such as one in a text box, or Nothing.
        Return element.Descendants(Of Paragraph)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' 本文の表 (文書の順) を取得します。
    ''' </summary>
    Public Function GetTables() As List(Of Table)
        ' Nested tables are included and appear after the table that contains them.
        Return Me.Body.Descendants(Of Table)().ToList()
    End Function

    ''' <summary>
    ''' 文字列に合うハイパーリンクを取得します。isPartialMatch は GetParagraph と同じです。
    ''' </summary>
    Public Function getHyperLink(ByVal text As String, ByVal isPartialMatch As Boolean) As Hyperlink
        ' The link text is joined across all its runs, so a link whose text is split over several
        ' runs still matches. Only w:hyperlink elements in the body are searched.
        Return Me.Body.Descendants(Of Hyperlink)().FirstOrDefault(
            Function(hyperlink)
                Dim hyperlinkText As String = String.Concat(hyperlink.Descendants(Of Text)().Select(Function(t) t.Text))
                If isPartialMatch Then
                    Return hyperlinkText.Contains(text)
                End If
                Return hyperlinkText = text
            End Function)
    End Function

    ''' <summary>
    ''' 本文のセクション (w:body 直下の w:sectPr) を取得します。
    ''' </summary>
    Public Function GetSectionProperties() As SectionProperties
        ' GetFirstChild looks only at direct children of w:body, so a w:sectPr inside a
        ' paragraph's properties is never returned.
        Return Me.Body.GetFirstChild(Of SectionProperties)()
    End Function

    ''' <summary>
    ''' 脚注 (区切り線を含む) を取得します。
    ''' </summary>
    Public Function GetFootNotes() As IEnumerable(Of Footnote)
        ' With no footnotes part, the result is an empty sequence rather than Nothing, so callers
        ' can enumerate it without a check.
        Dim part As FootnotesPart = Me.Document.MainDocumentPart.FootnotesPart
        If part Is Nothing Then
            Return Enumerable.Empty(Of Footnote)()
        End If
        Return part.Footnotes.Elements(Of Footnote)()
    End Function

    ''' <summary>
    ''' 文末脚注 (区切り線を含む) を取得します。
    ''' </summary>
    Public Function GetEndNotes() As IEnumerable(Of Endnote)
        Dim part As EndnotesPart = Me.Document.MainDocumentPart.EndnotesPart
        If part Is Nothing Then
            Return Enumerable.Empty(Of Endnote)()
        End If
        Return part.Endnotes.Elements(Of Endnote)()
    End Function
#End Region

#Region "Style"
    ''' <summary>
    ''' すべてのスタイルを取得します。
    ''' </summary>
    Public Function GetStyles() As IEnumerable(Of Style)
        ' Both the part and its root element are checked, so a document without styles gives an
        ' empty sequence.
        Dim part As StyleDefinitionsPart = Me.Document.MainDocumentPart.StyleDefinitionsPart
        If part Is Nothing OrElse part.Styles Is Nothing Then
            Return Enumerable.Empty(Of Style)()
        End If
        Return part.Styles.Elements(Of Style)()
    End Function

    ''' <summary>
    ''' スタイル名 (w:name、例: "heading 1"、"Normal") のスタイルを取得します。ないときは Nothing です。
    ''' </summary>
    Public Function GetStyleByName(ByVal name As String) As Style
        ' The match is against w:name, for example "heading 1", not the style ID such as
        ' "Heading1". Styles without w:name are skipped.
        Return Me.GetStyles().FirstOrDefault(Function(style) style.StyleName IsNot Nothing AndAlso name = style.StyleName.Val)
    End Function

    ''' <summary>
    ''' スタイル名またはスタイル ID のスタイルを取得します。
    ''' </summary>
    Public Function GetStyle(ByVal name As String) As Style
        ' The name is tried first, then the ID with no type filter. For example, "Heading1" is not
        ' a name, so it is found through the ID lookup.
        Dim style As Style = Me.GetStyleByName(name)
        If style Is Nothing Then
            style = Me.GetStyleById(name, Nothing)
        End If
        Return style
    End Function

    ''' <summary>
    ''' スタイルの参照 (段落スタイル) が指すスタイルを取得します。styleType を指定するとその種類のスタイルだけを探します。
    ''' </summary>
    Public Function GetStyle(ByVal id As StringType, Optional ByVal styleType As EnumValue(Of StyleValues) = Nothing) As Style
        ' A missing reference gives Nothing, so callers can pass an absent ParagraphStyleId
        ' straight in.
        If id Is Nothing Then
            Return Nothing
        End If
        Return Me.GetStyleById(id.Val, styleType)
    End Function

    ''' <summary>
    ''' スタイルの参照 (文字スタイル・表スタイル・基準スタイル) が指すスタイルを取得します。styleType を指定するとその種類のスタイルだけを探します。
    ''' </summary>
    Public Function GetStyle(ByVal id As String253Type, Optional ByVal styleType As EnumValue(Of StyleValues) = Nothing) As Style
        ' A missing reference gives Nothing. This overload exists because run, table and based-on
        ' style references use String253Type instead of StringType.
        If id Is Nothing Then
            Return Nothing
        End If
        Return Me.GetStyleById(id.Val, styleType)
    End Function

    Private Function GetStyleById(ByVal id As String, ByVal styleType As EnumValue(Of StyleValues)) As Style
        Return Me.GetStyles().FirstOrDefault(
            Function(style)
                ' When a type is requested, a style with no w:type attribute is rejected.
                If styleType IsNot Nothing AndAlso (style.Type Is Nothing OrElse style.Type.Value <> styleType.Value) Then
                    Return False
                End If
                ' If several styles share an ID, the first one in styles.xml is returned.
                Return id = style.StyleId
            End Function)
    End Function

    ''' <summary>
    ''' 段落に適用されている段落スタイルを取得します。スタイルの指定がない段落は既定の段落スタイルです。
    ''' </summary>
    Public Function GetStyleByParagraph(ByVal paragraph As Paragraph) As Style
        If paragraph Is Nothing Then
            Return Nothing
        End If
        ' An explicit w:pStyle always wins. If its ID matches no style, the result is Nothing
        ' rather than the default paragraph style.
        If paragraph.ParagraphProperties IsNot Nothing AndAlso paragraph.ParagraphProperties.ParagraphStyleId IsNot Nothing Then
            Return Me.GetStyle(paragraph.ParagraphProperties.ParagraphStyleId)
        End If
        ' The fallback is the paragraph-type style marked w:default. The result is Nothing if no
        ' style carries that mark.
        Return Me.GetStyles().FirstOrDefault(Function(style) style.Type IsNot Nothing AndAlso style.Type.Value = StyleValues.Paragraph AndAlso style.Default IsNot Nothing AndAlso style.Default.Value)
    End Function

    ''' <summary>
    ''' 文字列に合う段落のスタイル名を取得します。isPartialMatch は GetParagraph と同じです。段落がないときは Nothing です。
    ''' </summary>
    Public Function GetStyleName(ByVal text As String, ByVal isPartialMatch As Boolean) As String
        ' The same fixed search flags as GetParagraphProperties apply: no trimming, and block
        ' content controls are excluded.
        Dim paragraph As Paragraph = Me.GetParagraph(text, isPartialMatch, False, True)
        If paragraph Is Nothing Then
            Return Nothing
        End If
        Return Me.GetStyleName(paragraph)
    End Function

    ''' <summary>
    ''' 段落のスタイル名 (例: "heading 1") を取得します。
    ''' </summary>
    Public Function GetStyleName(ByVal paragraph As Paragraph) As String
        ' Through GetStyleByParagraph, a paragraph without w:pStyle reports the name of the
        ' default paragraph style.
        Return GetName(Me.GetStyleByParagraph(paragraph))
    End Function

    ''' <summary>
    ''' 文字列 (run) の文字スタイル名を取得します。文字スタイルの指定がないときは Nothing です。
    ''' </summary>
    Public Function GetStyleName(ByVal run As Run) As String
        ' Unlike paragraphs, runs have no fallback to a default style. A missing w:rPr or w:rStyle
        ' gives Nothing.
        If run Is Nothing OrElse run.RunProperties Is Nothing Then
            Return Nothing
        End If
        ' The run style is looked up by ID with no type filter.
        Return GetName(Me.GetStyle(run.RunProperties.RunStyle))
    End Function

    ''' <summary>
    ''' This turns either a missing style or a style without w:name into Nothing.
    ''' </summary>
    Private Shared Function GetName(ByVal style As Style) As String
        If style Is Nothing OrElse style.StyleName Is Nothing Then
            Return Nothing
        End If
        Return style.StyleName.Val
    End Function

    ''' <summary>
    ''' 段落スタイルが適用されている段落があれば True を返します。
    ''' </summary>
    Public Function HasParagraphStyle() As Boolean
        ' Any w:pStyle anywhere in the body counts, including inside tables. Paragraphs that rely
        ' on the default style do not count.
        Return Me.Body.Descendants(Of ParagraphStyleId)().Any()
    End Function

    ''' <summary>
    ''' 文書の既定の段落書式の行間・段落前後の間隔を取得します。
    ''' </summary>
    Public Function GetSpacingBetweenLines() As SpacingBetweenLines
        ' Only the document defaults are read. Spacing set on the default paragraph style itself
        ' is not reflected here.
        Dim styles As Styles = Me.Document.MainDocumentPart.StyleDefinitionsPart.Styles
        If styles.DocDefaults Is Nothing OrElse styles.DocDefaults.ParagraphPropertiesDefault Is Nothing OrElse styles.DocDefaults.ParagraphPropertiesDefault.ParagraphPropertiesBaseStyle Is Nothing Then
            Return Nothing
        End If
        Return styles.DocDefaults.ParagraphPropertiesDefault.ParagraphPropertiesBaseStyle.SpacingBetweenLines
    End Function

    ''' <summary>
    ''' スタイルの行間・段落前後の間隔を取得します。
    ''' </summary>
    Public Function GetSpacingBetweenLines(ByVal style As Style) As SpacingBetweenLines
        ' Only spacing set directly on this style is returned. Values inherited through w:basedOn
        ' are not followed.
        If style Is Nothing OrElse style.StyleParagraphProperties Is Nothing Then
            Return Nothing
        End If
        Return style.StyleParagraphProperties.SpacingBetweenLines
    End Function

    ''' <summary>
    ''' スタイルの下線を取得します。
    ''' </summary>
    Public Function GetUnderline(ByVal style As Style) As Underline
        ' Only the style's own run properties are checked. Inheritance through w:basedOn is not
        ' followed.
        If style Is Nothing OrElse style.StyleRunProperties Is Nothing Then
            Return Nothing
        End If
        Return style.StyleRunProperties.Underline
    End Function
#End Region

#Region "Numbering"
    ''' <summary>
    ''' 段落に直接設定されている段落番号・箇条書きのレベル (w:num から w:abstractNum の w:lvl) を取得します。ないときは Nothing です。
    ''' </summary>
    Public Function GetLevel(ByVal paragraph As Paragraph) As Level
        If paragraph Is Nothing OrElse paragraph.ParagraphProperties Is Nothing Then
            Return Nothing
        End If
        Dim numberingProperties As NumberingProperties = paragraph.ParagraphProperties.NumberingProperties
        If numberingProperties Is Nothing OrElse numberingProperties.NumberingId Is Nothing Then
            Return Nothing
        End If
        ' The chain runs from w:numId to w:num, then through its w:abstractNumId to w:abstractNum,
        ' and finally to the w:lvl for w:ilvl. A missing link anywhere returns Nothing.
        Dim instance As NumberingInstance = Me.GetNumberingInstance(numberingProperties.NumberingId)
        If instance Is Nothing Then
            Return Nothing
        End If
        Dim abstractNum As AbstractNum = Me.GetAbstractNum(instance.AbstractNumId)
        If abstractNum Is Nothing Then
            Return Nothing
        End If
        ' A missing w:ilvl means level 0. For example, numId 3 with ilvl 1 finds the w:num with
        ' numId 3, follows its abstractNumId, and returns the w:lvl whose ilvl is 1.
        Dim levelIndex As Integer = 0
        If numberingProperties.NumberingLevelReference IsNot Nothing Then
            levelIndex = numberingProperties.NumberingLevelReference.Val
        End If
        ' Level overrides inside w:num (w:lvlOverride) are not consulted. The level always comes
        ' from the abstract definition.
        Return abstractNum.Elements(Of Level)().FirstOrDefault(Function(level) level.LevelIndex IsNot Nothing AndAlso level.LevelIndex.Value = levelIndex)
    End Function

    ''' <summary>
    ''' 番号 ID の番号定義 (w:num) を取得します。
    ''' </summary>
    Public Function GetNumberingInstance(ByVal id As NumberingId) As NumberingInstance
        If id Is Nothing OrElse Me.NumberingDefinitionsPart Is Nothing Then
            Return Nothing
        End If
        ' Instances are matched by w:numId. A document without a numbering part gives Nothing.
        Return Me.NumberingDefinitionsPart.Numbering.Elements(Of NumberingInstance)().FirstOrDefault(Function(instance) instance.NumberID IsNot Nothing AndAlso instance.NumberID.Value = id.Val.Value)
    End Function

    ''' <summary>
    ''' 抽象番号 ID の抽象番号定義 (w:abstractNum) を取得します。
    ''' </summary>
    Public Function GetAbstractNum(ByVal id As AbstractNumId) As AbstractNum
        If id Is Nothing OrElse Me.NumberingDefinitionsPart Is Nothing Then
            Return Nothing
        End If
        Return Me.NumberingDefinitionsPart.Numbering.Elements(Of AbstractNum)().FirstOrDefault(Function(abstractNum) abstractNum.AbstractNumberId IsNot Nothing AndAlso abstractNum.AbstractNumberId.Value = id.Val.Value)
    End Function

    ''' <summary>
    ''' 図の行頭文字 (w:numPicBullet) を ID で取得します。
    ''' </summary>
    Public Function GetNumberingPictureBullet(ByVal id As Int32Value) As NumberingPictureBullet
        If id Is Nothing OrElse Me.NumberingDefinitionsPart Is Nothing Then
            Return Nothing
        End If
        ' The ID is the number stored in a level's picture-bullet reference, and it is matched
        ' against w:numPicBulletId.
        Return Me.NumberingDefinitionsPart.Numbering.Elements(Of NumberingPictureBullet)().FirstOrDefault(Function(bullet) bullet.NumberingPictureBulletId IsNot Nothing AndAlso bullet.NumberingPictureBulletId.Value = id.Value)
    End Function
#End Region

#Region "Drawing"
    ''' <summary>
    ''' 挿入した画像ファイル名 (例: "tomato_pic_bp.jpg") の図 (w:drawing) を取得します。図の名前か説明 (代替テキスト) がファイル名のものです。
    ''' </summary>
    Public Function GetDrawing(ByVal fileName As String) As Drawing
        ' Drawings are searched in document order and the first match is returned.
        Return Me.Body.Descendants(Of Drawing)().FirstOrDefault(
            Function(drawing)
                ' Both places are checked because wp:docPr belongs to the inline or anchor wrapper
                ' while pic:cNvPr belongs to the picture itself, and either may carry the file
                ' name.
                Return drawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.DocProperties)().Any(Function(properties) IsFileName(properties.Name, properties.Description, fileName)) OrElse
                    drawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.NonVisualDrawingProperties)().Any(Function(properties) IsFileName(properties.Name, properties.Description, fileName))
            End Function)
    End Function

    ''' <summary>
    ''' 挿入した画像ファイル名の画像 (pic:pic) を取得します。
    ''' </summary>
    Public Function GetPicture(ByVal fileName As String) As DocumentFormat.OpenXml.Drawing.Pictures.Picture
        Dim drawing As Drawing = Me.GetDrawing(fileName)
        If drawing Is Nothing Then
            Return Nothing
        End If
        ' A drawing that holds several pictures, such as a group, yields only the first one.
        Return drawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Pictures.Picture)().FirstOrDefault()
    End Function

    Private Shared Function IsFileName(ByVal name As StringValue, ByVal description As StringValue, ByVal fileName As String) As Boolean
        ' This is a whole-value comparison on either attribute. Missing attributes are skipped
        ' instead of being compared.
        Return (name IsNot Nothing AndAlso fileName = name.Value) OrElse (description IsNot Nothing AndAlso fileName = description.Value)
    End Function

    ''' <summary>
    ''' 文字列を含む図 (図形・テキスト ボックス) を取得します。
    ''' </summary>
    Public Function GetDrawingByText(ByVal text As String) As Drawing
        ' Text inside a drawing is joined across runs and paragraphs with no separator. For
        ' example, shape paragraphs "AB" and "CD" become "ABCD", so "BC" matches.
        Return Me.Body.Descendants(Of Drawing)().FirstOrDefault(Function(drawing) String.Concat(drawing.Descendants(Of Text)().Select(Function(t) t.Text)).Contains(text))
    End Function

    ''' <summary>
    ''' 本文の最初の VML 図形 (v:shape) を取得します。
    ''' </summary>
    Public Function GetShape() As DocumentFormat.OpenXml.Vml.Shape
        ' Only VML shapes are returned. DrawingML shapes are not v:shape elements.
        Return Me.Body.Descendants(Of DocumentFormat.OpenXml.Vml.Shape)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' 本文のすべてのグラフィック データ (a:graphicData) を取得します。
    ''' </summary>
    Public Function GetGraphicDatas() As IEnumerable(Of DocumentFormat.OpenXml.Drawing.GraphicData)
        ' Every a:graphicData is included, whatever it holds: pictures, charts or shapes.
        Return Me.Body.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData)()
    End Function
#End Region
#End Region

#Region "ParagraphWrapper"
    ''' <summary>
    ''' 段落とその文字列・書式・スタイルです。
    ''' </summary>
    Public Class ParagraphWrapper

        ''' <summary>
        ''' The owning document is kept so that Style can resolve the style ID through its styles
        ''' part.
        ''' </summary>
        Private ReadOnly _document As WordprocessingDocument
        Private ReadOnly _source As Paragraph

        ''' <summary>
        ''' 文書の段落を包みます。
        ''' </summary>
        Public Sub New(ByVal document As WordprocessingDocument, ByVal paragraph As Paragraph)
            Me._document = document
            Me._source = paragraph
        End Sub

        ''' <summary>
        ''' 元の段落を取得します。
        ''' </summary>
        Public ReadOnly Property Source() As Paragraph
            Get
                Return Me._source
            End Get
        End Property

        ''' <summary>
        ''' 段落の文字列を取得します。ハイパーリンクやフィールドの結果の文字列を含み、改行・段区切り・改ページは改行、タブはタブになります。
        ''' 段落の中のテキスト ボックスなど、別の段落の文字列は含みません。
        ''' </summary>
        Public ReadOnly Property Text() As String
            Get
                ' The string is rebuilt on every access.
                Dim sb As New StringBuilder
                For Each element As OpenXmlElement In Me._source.Descendants()
                    ' Descendants also reaches paragraphs nested in text boxes. Their content is
                    ' skipped because its nearest Paragraph ancestor is not this paragraph.
                    If element.Ancestors(Of Paragraph)().FirstOrDefault() IsNot Me._source Then
                        Continue For
                    End If
                    ' Deleted text (w:delText) and field codes (w:instrText) are different element
                    ' types, so only visible text and field results are collected.
                    If TypeOf element Is Text Then
                        sb.Append(CType(element, Text).Text)
                    ElseIf TypeOf element Is Break OrElse TypeOf element Is CarriageReturn Then
                        sb.AppendLine()
                    ElseIf TypeOf element Is TabChar Then
                        sb.Append(vbTab)
                    End If
                Next
                Return sb.ToString()
            End Get
        End Property

        ''' <summary>
        ''' 段落書式を取得します。
        ''' </summary>
        Public ReadOnly Property ParagraphProperties() As ParagraphProperties
            Get
                Return Me._source.ParagraphProperties
            End Get
        End Property

        ''' <summary>
        ''' 段落に指定されている段落スタイルを取得します。指定がないときは Nothing です。
        ''' </summary>
        Public ReadOnly Property Style() As Style
            Get
                ' Unlike GetStyleByParagraph, there is no fallback to the default paragraph style
                ' and no style type filter.
                If Me._source.ParagraphProperties Is Nothing Then
                    Return Nothing
                End If
                Return Me._document.GetStyle(Me._source.ParagraphProperties.ParagraphStyleId)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' 段落の一覧です。
    ''' </summary>
    Public Class ParagraphsWrapper
        Inherits List(Of ParagraphWrapper)
    End Class
#End Region

#Region "SettingsWrapper"
    ''' <summary>
    ''' 文書の設定 (settings.xml) です。各項目は設定のその種類の最初の要素で、ないときは Nothing です。
    ''' </summary>
    Public Class SettingsWrapper

        Private ReadOnly _document As WordprocessingDocument

        ''' <summary>
        ''' 文書の設定を包みます。
        ''' </summary>
        Public Sub New(ByVal document As WordprocessingDocument)
            Me._document = document
        End Sub

        ''' <summary>
        ''' 元の設定 (w:settings) を取得します。
        ''' </summary>
        Public ReadOnly Property Base() As DocumentFormat.OpenXml.Wordprocessing.Settings
            Get
                ' A document without a settings part gives Nothing here, and through GetSetting
                ' every setting property also gives Nothing.
                Dim part As DocumentSettingsPart = Me._document.Document.MainDocumentPart.DocumentSettingsPart
                If part Is Nothing Then
                    Return Nothing
                End If
                Return part.Settings
            End Get
        End Property

        ''' <summary>
        ''' Only direct children of w:settings are searched, and the first element of type T is
        ''' returned.
        ''' </summary>
        Private Function GetSetting(Of T As OpenXmlElement)() As T
            If Me.Base Is Nothing Then
                Return Nothing
            End If
            Return Me.Base.GetFirstChild(Of T)()
        End Function

        ''' <summary>
        ''' 文書の保護 (w:documentProtection) を取得します。
        ''' </summary>
        Public ReadOnly Property DocumentProtection() As DocumentProtection
            Get
                Return Me.GetSetting(Of DocumentProtection)()
            End Get
        End Property

        ''' <summary>
        ''' フォントの埋め込み (w:embedTrueTypeFonts) を取得します。
        ''' </summary>
        Public ReadOnly Property EmbedTrueTypeFonts() As EmbedTrueTypeFonts
            Get
                Return Me.GetSetting(Of EmbedTrueTypeFonts)()
            End Get
        End Property

        ''' <summary>
        ''' テーマの切り替えの禁止 (w:styleLockTheme) を取得します。
        ''' </summary>
        Public ReadOnly Property StyleLockThemesPart() As StyleLockThemesPart
            Get
                ' StyleLockThemesPart is the SDK's element class for w:styleLockTheme, not a
                ' package part.
                Return Me.GetSetting(Of StyleLockThemesPart)()
            End Get
        End Property

        ''' <summary>
        ''' クイック スタイル セットの切り替えの禁止 (w:styleLockQFSet) を取得します。
        ''' </summary>
        Public ReadOnly Property StyleLockStylesPart() As StyleLockStylesPart
            Get
                Return Me.GetSetting(Of StyleLockStylesPart)()
            End Get
        End Property

        ''' <summary>
        ''' 書式の制限を無視したオートフォーマット (w:autoFormatOverride) を取得します。
        ''' </summary>
        Public ReadOnly Property AutoFormatOverride() As AutoFormatOverride
            Get
                Return Me.GetSetting(Of AutoFormatOverride)()
            End Get
        End Property

    End Class
#End Region

End Class
