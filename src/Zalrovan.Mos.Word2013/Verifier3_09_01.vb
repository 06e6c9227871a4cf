' Checks that the listed lines were placed in a rectangle's text box with the same paragraph-mark
' formatting as the answer, and that none of them was left outside a text box. VerifyInner takes
' the first rectangle drawing in each document and reads the first TextBoxContent inside it. It
' walks both documents' direct child paragraphs in parallel by index, comparing text and mark run
' properties. VerifyInnerMistake scans the work document's paragraphs for exact copies of the
' listed texts that have no text box ancestor.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument
Imports Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing
Imports Paragraph = DocumentFormat.OpenXml.Wordprocessing.Paragraph
Imports Color = DocumentFormat.OpenXml.Wordprocessing.Color

''' <summary>
''' テキストボックスを使用したレイアウト
''' </summary>
Public Class Verifier3_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' These are matched against whole paragraph text with List.Contains. A paragraph holding one
    ''' of these lines plus extra characters, even a trailing space, is therefore not treated as a
    ''' stray copy.
    ''' </summary>
    Private ReadOnly TargetTexts As New List(Of String)({
        "株式会社和阿戸商事",
        "サプライ事業本部",
        "〒100-0000",
        "東京都千代田区架空町1-2-3",
        "Tel 03-0000-0001／Fax 03-0000-0002"
    })

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            ' Returns True here, alongside the VerifyInnerMistake override below that performs the
            ' stray-text scan.
            Return True
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean

        '1.図「四角形」のテキストボックスがあり、テキストが含まれていることを確認する
        Dim workRectangleDrawing = GetRectangleDrawing(WorkDocument)
        If workRectangleDrawing Is Nothing Then
            Return False
        End If
        Dim ansRectangleDrawing = GetRectangleDrawing(AnswerDocument)

        Dim workTextBox = workRectangleDrawing.Descendants(Of TextBoxContent).FirstOrDefault()
        If workTextBox Is Nothing Then
            Return False
        End If
        Dim ansTextBox = ansRectangleDrawing.Descendants(Of TextBoxContent).FirstOrDefault()

        '2.テキスト（５段落）の確認
        Dim workParagraphs = workTextBox.Elements(Of Paragraph)()
        Dim ansParagraphs = ansTextBox.Elements(Of Paragraph)()
        ' A differing count fails early, which also keeps the index loop below within the answer's
        ' paragraphs.
        If workParagraphs.Count <> ansParagraphs.Count Then
            Return False
        End If

        For i As Integer = 0 To workParagraphs.Count - 1
            Dim workParagraph As Paragraph = workParagraphs(i)
            Dim ansParagraph As Paragraph = ansParagraphs(i)
            ' InnerText joins all runs of the paragraph, so the same words split differently into
            ' runs still match.
            If Not ansParagraph.InnerText.Equals(workParagraph.InnerText) Then
                Return False
            End If
            Dim workParagraphProperties As Wordprocessing.ParagraphProperties = workParagraph.ParagraphProperties
            ' Work paragraphs must carry explicit paragraph properties and paragraph-mark run
            ' properties. A paragraph relying only on defaults fails here whatever the answer
            ' holds.
            If workParagraphProperties Is Nothing Then
                Return False
            End If
            Dim ansParagraphProperties As Wordprocessing.ParagraphProperties = ansParagraph.ParagraphProperties
            '段落記号設定
            Dim workParagraphMarkRunProperties As ParagraphMarkRunProperties = workParagraphProperties.ParagraphMarkRunProperties
            If workParagraphMarkRunProperties Is Nothing Then
                Return False
            End If
            Dim ansParagraphMarkRunProperties As ParagraphMarkRunProperties = ansParagraphProperties.ParagraphMarkRunProperties

            ' Only the first element of each kind inside the mark run properties is compared, here
            ' and for italic, color and font size below.
            If Not IsSameVal_OpenXmlLeafElement(Of RunStyle)(workParagraphMarkRunProperties.Elements(Of RunStyle)().FirstOrDefault, ansParagraphMarkRunProperties.Elements(Of RunStyle)().FirstOrDefault) Then
                Return False
            End If

            'イタリック設定
            If Not IsSameVal_OpenXmlLeafElement(Of Italic)(workParagraphMarkRunProperties.Elements(Of Italic)().FirstOrDefault, ansParagraphMarkRunProperties.Elements(Of Italic)().FirstOrDefault) Then
                Return False
            End If
            'イタリック設定（複合文字）
            If Not IsSameVal_OpenXmlLeafElement(Of ItalicComplexScript)(workParagraphMarkRunProperties.Elements(Of ItalicComplexScript)().FirstOrDefault, ansParagraphMarkRunProperties.Elements(Of ItalicComplexScript)().FirstOrDefault) Then
                Return False
            End If

            '色設定
            If Not IsSameVal_OpenXmlLeafElement(Of Color)(workParagraphMarkRunProperties.Elements(Of Color)().FirstOrDefault, ansParagraphMarkRunProperties.Elements(Of Color)().FirstOrDefault) Then
                Return False
            End If
            ' Besides the Color element itself, its theme color and theme tint attributes are
            ' compared separately, so the theme reference and tint must match as well.
            If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeColorValues))(workParagraphMarkRunProperties.Elements(Of Color)().FirstOrDefault.ThemeColor, ansParagraphMarkRunProperties.Elements(Of Color)().FirstOrDefault.ThemeColor) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workParagraphMarkRunProperties.Elements(Of Color)().FirstOrDefault.ThemeTint, ansParagraphMarkRunProperties.Elements(Of Color)().FirstOrDefault.ThemeTint) Then
                Return False
            End If

            'フォントサイズ設定
            If Not IsSameVal_OpenXmlLeafElement(Of FontSize)(workParagraphMarkRunProperties.Elements(Of FontSize)().FirstOrDefault, ansParagraphMarkRunProperties.Elements(Of FontSize)().FirstOrDefault) Then
                ' Regular and complex-script font sizes are both compared, as with italic above.
                Return False
            End If
            'フォントサイズ設定（複合文字）
            If Not IsSameVal_OpenXmlLeafElement(Of FontSizeComplexScript)(workParagraphMarkRunProperties.Elements(Of FontSizeComplexScript)().FirstOrDefault, ansParagraphMarkRunProperties.Elements(Of FontSizeComplexScript)().FirstOrDefault) Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        '1.不要文字列の確認
        For Each p In WorkDocument.Paragraphs
            ' For example, a paragraph whose text is exactly the first listed line returns False
            ' unless one of its ancestors is a TextBoxContent. Paragraphs with any other text are
            ' skipped.
            If TargetTexts.Contains(p.Text) Then
                Dim textBoxes = p.Source.Ancestors(Of TextBoxContent)()
                If textBoxes.Count = 0 Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    Private Function GetRectangleDrawing(document As WordprocessingDocument) As Drawing
        For Each d In document.Body.Descendants(Of Drawing)()
            ' A drawing is returned as soon as any PresetGeometry inside it is a rectangle, so a
            ' drawing that holds a rectangle among other shapes is returned as a whole.
            Dim geometry = d.Descendants(Of PresetGeometry).Where(Function(p) p.Preset.Value = ShapeTypeValues.Rectangle).FirstOrDefault()
            If geometry IsNot Nothing Then
                Return d
            End If
        Next
        Return Nothing
    End Function
End Class
