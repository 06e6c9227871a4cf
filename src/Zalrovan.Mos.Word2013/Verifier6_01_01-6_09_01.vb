' Nine verifiers check formatting tasks on the work document, each overriding VerifyInner and,
' where Real mode differs, VerifyRealInner or a test of Mode. They read Open XML parts (page
' background, header VML shapes, styles, numbering, section properties) through helpers on
' WorkDocument such as GetParagraph, GetParagraphs, GetStyle and GetNumberingInstance, and some
' compare against AnswerDocument. Text lists are built on first property access and then reused
' from their fields. Most checks return False at the first failed condition and True only when all
' conditions hold.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Vml = DocumentFormat.OpenXml.Vml

Public Class Verifier6_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const ColorCodeAqua As String = "F2F5D7"
    Private Const MeanThemeTint As String = "33"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' All three background attributes must be present and equal: Color to the constant hex string,
    ''' ThemeColor to Accent3 and ThemeTint to the constant tint string. A missing attribute fails
    ''' instead of throwing.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim background As DocumentBackground = WorkDocument.Document.MainDocumentPart.Document.Elements(Of DocumentBackground)().FirstOrDefault()
        If background Is Nothing Then Return False
        If background.Color Is Nothing OrElse Not ColorCodeAqua.Equals(background.Color.Value) Then Return False
        If background.ThemeColor Is Nothing OrElse Not background.ThemeColor.Value = ThemeColorValues.Accent3 Then Return False
        If background.ThemeTint Is Nothing OrElse Not MeanThemeTint.Equals(background.ThemeTint.Value) Then Return False
        Return True
    End Function

End Class

Public Class Verifier6_02_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "下書き"
    Private ShapeStylePositionH As String = "mso-position-horizontal:center"
    Private ShapeStylePositionHRel As String = "mso-position-horizontal-relative:margin"
    Private ShapeStylePositionV As String = "mso-position-vertical:center"
    Private ShapeStylePositionVRel As String = "mso-position-vertical-relative:margin"
    Private Const TextPathStyleFontFamily As String = "font-family:""ＭＳ Ｐゴシック"""
    Private Const TextPathStyleFontSize As String = "font-size:1pt"
    Private Const TextPathStyleFontVText As String = "v-text-reverse:t"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' A document with no header parts fails, and every header part must carry the watermark, so
    ''' one header without it fails the whole check. The watermark is looked for only in the first
    ''' run of the first paragraph of each header, as a VML shape inside a Picture.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim headerParts As IEnumerable(Of HeaderPart) = WorkDocument.Document.MainDocumentPart.HeaderParts
        If headerParts.Count() = 0 Then Return False
        For Each part As HeaderPart In headerParts
            Dim hdr As Header = part.Header
            Dim para As Paragraph = hdr.Elements(Of Paragraph)().FirstOrDefault()
            If para Is Nothing Then Return False
            Dim firstRun As Run = para.Elements(Of Run)().FirstOrDefault()
            If firstRun Is Nothing Then Return False
            Dim pict As Picture = firstRun.Elements(Of Picture)().FirstOrDefault()
            If pict Is Nothing Then Return False
            Dim shape As Vml.Shape = pict.Elements(Of Vml.Shape)().FirstOrDefault()
            If shape Is Nothing Then Return False
            ' The style checks are substring matches, so extra declarations or another order in
            ' the style string still pass, but all four positioning declarations must appear.
            Dim shapeStyle As String = shape.Style.InnerText
            If Not shapeStyle.Contains(ShapeStylePositionH) Then Return False
            If Not shapeStyle.Contains(ShapeStylePositionHRel) Then Return False
            If Not shapeStyle.Contains(ShapeStylePositionV) Then Return False
            If Not shapeStyle.Contains(ShapeStylePositionVRel) Then Return False
            Dim fill As Vml.Fill = shape.Elements(Of Vml.Fill)().FirstOrDefault()
            If fill Is Nothing Then Return False
            ' Opacity must be the literal text ".5", so the same value written another way fails.
            If Not ".5".Equals(fill.Opacity.InnerText) Then Return False
            Dim path As Vml.TextPath = shape.Elements(Of Vml.TextPath)().FirstOrDefault()
            If path Is Nothing Then Return False
            ' The text path string must equal TargetText exactly, and its style must contain the
            ' font family, font size and reversed-text declarations.
            If Not TargetText.Equals(path.[String].InnerText) Then Return False
            Dim pathStyle As String = path.Style.InnerText
            If Not pathStyle.Contains(TextPathStyleFontFamily) Then Return False
            If Not pathStyle.Contains(TextPathStyleFontSize) Then Return False
            If Not pathStyle.Contains(TextPathStyleFontVText) Then Return False
        Next
        Return True
    End Function

End Class

Public Class Verifier6_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanText As String = "危機遺産"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' In Real mode the target must be a paragraph that is found directly. In other modes the text
    ''' may sit in a drawing or a text box, and the check moves up to the body paragraph that holds
    ''' that drawing or text box.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim target As Paragraph = WorkDocument.GetParagraph(MeanText, False, False, True)
        Dim pageBreak As LastRenderedPageBreak
        Dim index As Integer
        Dim previous As Paragraph
        Dim sectionProps As SectionProperties
        Dim pageBreaks As IEnumerable(Of Break)
        If Mode = TestMode.Real Then
            If target Is Nothing Then Return False
        Else
            If target Is Nothing Then
                Dim drawingElement As Drawing = WorkDocument.GetDrawingByText(MeanText)
                If drawingElement Is Nothing Then Return False
                target = drawingElement.Ancestors(Of Paragraph)().FirstOrDefault()
            ElseIf 0 < target.Ancestors(Of TextBoxContent)().Count() Then
                target = target.Ancestors(Of TextBoxContent)().FirstOrDefault().Ancestors(Of Paragraph)().FirstOrDefault()
            End If
            If target Is Nothing Then Return False
        End If
        ' The target paragraph must contain a LastRenderedPageBreak marker.
        pageBreak = target.Descendants(Of LastRenderedPageBreak)().FirstOrDefault()
        If pageBreak Is Nothing Then Return False
        ' The paragraph before the target must not contain SectionProperties, so a section break
        ' does not count as starting the new page.
        index = EnumerableExtensions.IndexOf(WorkDocument.Body.Elements(Of Paragraph)(), target)
        previous = WorkDocument.Body.Elements(Of Paragraph)().ElementAtOrDefault(index - 1)
        sectionProps = previous.Descendants(Of SectionProperties)().FirstOrDefault()
        If sectionProps IsNot Nothing Then Return False
        ' Only Break elements typed Page are counted, and breaks with no Type are ignored. Exactly
        ' one such break may exist in the whole body.
        pageBreaks = WorkDocument.Body.Descendants(Of Break)().Where(Function(br) br.Type IsNot Nothing AndAlso br.Type.Value = BreakValues.Page)
        If pageBreaks.Count() <> 1 Then Return False
        Return True
    End Function

End Class

Public Class Verifier6_04_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Heading 1 must exist in the work document and have spacing. Its After value must match
    ''' heading 1 in the answer document, and its run properties need a Bold element, whatever that
    ''' element's value is.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workStyle As Style = WorkDocument.GetStyleByName("heading 1")
        If workStyle Is Nothing Then Return False
        Dim answerStyle As Style = AnswerDocument.GetStyleByName("heading 1")
        Dim workSpacing As SpacingBetweenLines = WorkDocument.GetSpacingBetweenLines(workStyle)
        If workSpacing Is Nothing Then Return False
        Dim answerSpacing As SpacingBetweenLines = AnswerDocument.GetSpacingBetweenLines(answerStyle)
        If workSpacing.After Is Nothing Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workSpacing.After, answerSpacing.After) Then Return False
        Dim runProps As StyleRunProperties = workStyle.StyleRunProperties
        If runProps Is Nothing Then Return False
        If runProps.Bold Is Nothing Then Return False
        Return True
    End Function

End Class

Public Class Verifier6_05_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private _targetTextsPractice As List(Of String)
    Private _targetTextsReal As List(Of String)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Both lists hold the same six texts in the same order. Each list is built on first access and
    ''' cached in its field.
    ''' </summary>
    Private ReadOnly Property TargetTexts_Practice As List(Of String)
        Get
            If _targetTextsPractice Is Nothing Then
                _targetTextsPractice = New List(Of String)
                _targetTextsPractice.Add("文化遺産")
                _targetTextsPractice.Add("普遍的価値を有する建造物、記念物、遺跡、文化的景観、文学的作品など")
                _targetTextsPractice.Add("自然遺産")
                _targetTextsPractice.Add("自然の中で時間をかけて作られた地形や地質、生態系、絶滅のおそれのある動植物の生息・生育地を含む地域など")
                _targetTextsPractice.Add("複合遺産")
                _targetTextsPractice.Add("文化的遺産と自然遺産の両方の価値を兼ね備えて登録されたもの")
            End If
            Return _targetTextsPractice
        End Get
    End Property

    Private ReadOnly Property TargetTexts_Real As List(Of String)
        Get
            If _targetTextsReal Is Nothing Then
                _targetTextsReal = New List(Of String)
                _targetTextsReal.Add("文化遺産")
                _targetTextsReal.Add("普遍的価値を有する建造物、記念物、遺跡、文化的景観、文学的作品など")
                _targetTextsReal.Add("自然遺産")
                _targetTextsReal.Add("自然の中で時間をかけて作られた地形や地質、生態系、絶滅のおそれのある動植物の生息・生育地を含む地域など")
                _targetTextsReal.Add("複合遺産")
                _targetTextsReal.Add("文化的遺産と自然遺産の両方の価値を兼ね備えて登録されたもの")
            End If
            Return _targetTextsReal
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Return Verify(TargetTexts_Practice)
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Return Verify(TargetTexts_Real)
    End Function

    ''' <summary>
    ''' The texts must appear as consecutive paragraphs in list order. The index counts matched
    ''' entries, and a non-matching paragraph after a partial match resets it to 0. For example,
    ''' paragraphs matching the first and second texts followed by an unrelated one return the index
    ''' from 2 to 0. The method returns True as soon as the index reaches the list count, and False
    ''' if the paragraphs run out first.
    ''' </summary>
    Private Overloads Function Verify(targetTexts As List(Of String)) As Boolean
        Dim tables As IEnumerable(Of Table) = WorkDocument.GetTables()
        ' In Real mode the document must contain no tables at all.
        If Mode = TestMode.Real Then
            If tables IsNot Nothing AndAlso 0 < tables.Count() Then Return False
        Else
            If tables IsNot Nothing AndAlso (0 < tables.Count() AndAlso tables.Count() < 1) Then Return False
        End If
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        Dim index As Integer = 0
        Dim matching As Boolean = False
        For Each para As Paragraph In paragraphs
            If targetTexts(index).Equals(para.InnerText) Then
                index += 1
                matching = True
            ElseIf matching Then
                index = 0
                matching = False
            End If
            If index = targetTexts.Count Then Return True
        Next
        Return False
    End Function

End Class

Public Class Verifier6_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private _meanTexts As List(Of String)

    Public Sub New()
    End Sub

    Private ReadOnly Property MeanTexts As List(Of String)
        Get
            If _meanTexts Is Nothing Then
                _meanTexts = New List(Of String)
                _meanTexts.Add("日本では、")
                _meanTexts.Add("件の遺産がはじめて世界遺産に登録されました。その後は少しずつ増え続けています。")
                _meanTexts.Add("文化遺産")
                _meanTexts.Add("危機遺産リストに登録されると、国際的な協力を得て、修復のための財政的支援を申請することができます。")
            End If
            Return _meanTexts
        End Get
    End Property

    ''' <summary>
    ''' Both texts are trimmed, then the work text must contain the whole answer text and start with
    ''' the same character. With answer "abc", the work text "abcX" passes, but "Xabc" fails the
    ''' first-character test.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workText As String = GetText(WorkDocument)
        Dim answerText As String = GetText(AnswerDocument)
        workText = StringUtility.TrimSpaceAndEndNewLine(workText)
        answerText = StringUtility.TrimSpaceAndEndNewLine(answerText)
        If Not workText.Contains(answerText) OrElse Not workText.Substring(0, 1).Equals(answerText.Substring(0, 1)) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Real mode ignores the answer document. It only requires each of the four fragments to appear
    ''' somewhere in the untrimmed work text, in any order.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim workText As String = GetText(WorkDocument)
        For Each meanText As String In MeanTexts
            If Not workText.Contains(meanText) Then Return False
        Next
        Return True
    End Function

End Class

Public Class Verifier6_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const StyleName As String = "heading 3"
    Private _targetTexts As List(Of String)

    Public Sub New()
    End Sub

    Private ReadOnly Property TargetTexts As List(Of String)
        Get
            If _targetTexts Is Nothing Then
                _targetTexts = New List(Of String)
                _targetTexts.Add("文化遺産")
                _targetTexts.Add("自然遺産")
                _targetTexts.Add("複合遺産")
            End If
            Return _targetTexts
        End Get
    End Property

    ''' <summary>
    ''' The three texts are searched in order: the index moves to the next text only after the
    ''' current one is found, and unrelated paragraphs between them are skipped. Each found
    ''' paragraph's style must then be named heading 3.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        Dim index As Integer = 0
        Dim found As New List(Of Paragraph)
        For Each para As Paragraph In paragraphs
            If TargetTexts(index).Equals(para.InnerText) Then
                index += 1
                found.Add(para)
            End If
            If index = TargetTexts.Count Then
                Exit For
            End If
        Next
        If found.Count <> TargetTexts.Count Then Return False
        For Each para As Paragraph In found
            Dim paraStyle As Style = WorkDocument.GetStyle(para.ParagraphProperties.ParagraphStyleId, Nothing)
            If Not StyleName.Equals(paraStyle.StyleName.Val.Value) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' This check runs the other way: any paragraph styled heading 3 whose text is not one of the
    ''' three targets fails. Paragraphs with no style id, or whose style has no name, are ignored.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        For Each para As Paragraph In paragraphs
            If para.ParagraphProperties IsNot Nothing AndAlso para.ParagraphProperties.ParagraphStyleId IsNot Nothing Then
                Dim paraStyle As Style = WorkDocument.GetStyle(para.ParagraphProperties.ParagraphStyleId, Nothing)
                If paraStyle Is Nothing OrElse paraStyle.StyleName Is Nothing Then
                    Continue For
                End If
                If StyleName.Equals(paraStyle.StyleName.Val.Value) Then
                    If Not TargetTexts.Contains(para.InnerText) Then Return False
                End If
            End If
        Next
        Return True
    End Function

End Class

Public Class Verifier6_08_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const NumPicBulletTitle As String = "クローバー*"
    Private _targetTexts As List(Of String)

    Public Sub New()
    End Sub

    Private ReadOnly Property TargetTexts As List(Of String)
        Get
            If _targetTexts Is Nothing Then
                _targetTexts = New List(Of String)
                _targetTexts.Add("普遍的価値を有する建造物、記念物、遺跡、文化的景観、文学的作品など")
                _targetTexts.Add("自然の中で時間をかけて作られた地形や地質、生態系、絶滅のおそれのある動植物の生息・生育地を含む地域など")
                _targetTexts.Add("文化的遺産と自然遺産の両方の価値を兼ね備えて登録されたもの")
            End If
            Return _targetTexts
        End Get
    End Property

    ''' <summary>
    ''' As in the heading check, the three texts are matched in order, and other paragraphs may lie
    ''' between them.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        Dim index As Integer = 0
        Dim found As New List(Of Paragraph)
        For Each para As Paragraph In paragraphs
            If TargetTexts(index).Equals(para.InnerText) Then
                index += 1
                found.Add(para)
            End If
            If index = TargetTexts.Count Then
                Exit For
            End If
        Next
        If found.Count <> TargetTexts.Count Then Return False
        ' The second pass covers all paragraphs. Each found paragraph's numbering must use the
        ' picture bullet definition, and any other numbered paragraph must not use it, so the
        ' bullet applies to exactly those three paragraphs.
        For Each para As Paragraph In paragraphs
            If found.Contains(para) Then
                Dim targetNumberingId As NumberingId = para.ParagraphProperties.NumberingProperties.NumberingId
                If Not HasNumPicBulletTitle(targetNumberingId) Then Return False
            Else
                If para.ParagraphProperties Is Nothing Then
                    Continue For
                End If
                If para.ParagraphProperties.NumberingProperties Is Nothing Then
                    Continue For
                End If
                Dim otherNumberingId As NumberingId = para.ParagraphProperties.NumberingProperties.NumberingId
                If HasNumPicBulletTitle(otherNumberingId) Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The numbering instance is followed to its abstract definition, and only the first level is
    ''' checked. Its indentation must have Hanging 340 and Left 1474, and it must reference a
    ''' picture bullet whose VML image title matches the pattern through Like, where the trailing *
    ''' allows any suffix. A missing instance returns False.
    ''' </summary>
    Private Function HasNumPicBulletTitle(numberingId As NumberingId) As Boolean
        Dim instance As NumberingInstance = WorkDocument.GetNumberingInstance(numberingId)
        If instance Is Nothing Then Return False
        Dim abstractNumbering As AbstractNum = WorkDocument.GetAbstractNum(instance.AbstractNumId)
        Dim firstLevel As Level = abstractNumbering.Elements(Of Level)().FirstOrDefault()
        Dim indent As Indentation = firstLevel.PreviousParagraphProperties.Indentation
        If indent.Hanging Is Nothing OrElse Not CDbl(indent.Hanging.Value) = 340 Then Return False
        If indent.Left Is Nothing OrElse Not CDbl(indent.Left.Value) = 1474 Then Return False
        Dim pictureBulletId As LevelPictureBulletId = firstLevel.LevelPictureBulletId
        If pictureBulletId Is Nothing Then Return False
        Dim pictureBullet As NumberingPictureBullet = WorkDocument.GetNumberingPictureBullet(firstLevel.LevelPictureBulletId.Val)
        Dim image As Vml.ImageData = pictureBullet.Descendants(Of Vml.ImageData)().FirstOrDefault()
        Dim title As String = image.Title.Value
        Return title Like NumPicBulletTitle
    End Function

End Class

Public Class Verifier6_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanTextStart As String = "日本の文化遺産"
    Private Const MeanTextEnd As String = "小笠原諸島（2011年）"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Both boundary paragraphs must be found by text. Their neighbours are then taken by position
    ''' in the same GetParagraphs sequence that gave the indexes.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim startParagraph As Paragraph = WorkDocument.GetParagraph(MeanTextStart, True, False, True)
        If startParagraph Is Nothing Then Return False
        Dim endParagraph As Paragraph = WorkDocument.GetParagraph(MeanTextEnd, True, False, True)
        If endParagraph Is Nothing Then Return False
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        Dim startIndex As Integer = EnumerableExtensions.IndexOf(paragraphs, startParagraph)
        Dim endIndex As Integer = EnumerableExtensions.IndexOf(paragraphs, endParagraph)
        ' The paragraph just before the range must have no text and must hold the section break
        ' that opens the range.
        Dim before As Paragraph = paragraphs.ElementAtOrDefault(startIndex - 1)
        ' The paragraph right after the range must hold the section properties that close the
        ' range, and the column layout is read from them.
        Dim after As Paragraph = paragraphs.ElementAtOrDefault(endIndex + 1)
        Dim wrapper As New Zalrovan.Mos.Core.WordprocessingDocument.ParagraphWrapper(WorkDocument, before)
        If Not String.IsNullOrEmpty(wrapper.Text) Then Return False
        Dim beforeProps As ParagraphProperties = before.ParagraphProperties
        If beforeProps Is Nothing Then Return False
        Dim afterProps As ParagraphProperties = after.ParagraphProperties
        If afterProps Is Nothing Then Return False
        Dim sectionProps As SectionProperties = afterProps.SectionProperties
        If sectionProps Is Nothing Then Return False
        Dim beforeSection As SectionProperties = beforeProps.SectionProperties
        If beforeSection Is Nothing Then Return False
        ' Exactly two columns are required. Only an explicit true Separator fails, so a Separator
        ' that is absent or false passes.
        Dim cols As Columns = sectionProps.Elements(Of Columns)().FirstOrDefault()
        If cols Is Nothing Then Return False
        If Not 2 = cols.ColumnCount.Value Then Return False
        If cols.Separator IsNot Nothing AndAlso cols.Separator.Value Then Return False
        Return True
    End Function

End Class
