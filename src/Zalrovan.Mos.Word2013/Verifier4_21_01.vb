' Compares a text box in the work document with the one in the answer document, and separately
' checks that a target string was not typed outside a text box. GetRectangleDrawing picks, in each
' document, the first drawing that has rectangle preset geometry and graphic data carrying
' GraphicDataUri. VerifyInner pairs the paragraphs of the first non-empty text box content in each
' drawing by position and compares their text and paragraph-mark formatting. VerifyInnerMistake
' scans every work paragraph for the strings in TargetTexts. Both return False at the first
' mismatch.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Dml = DocumentFormat.OpenXml.Drawing

''' <summary>
''' O 4.4.1. 枠線を追加し、網掛けのパターンを設定する
''' </summary>
Public Class Verifier4_21_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' GetRectangleDrawing matches this URI exactly against GraphicData.Uri, so drawings whose
    ''' graphic data carries any other URI are skipped.
    ''' </summary>
    Private Const GraphicDataUri As String = "http://schemas.microsoft.com/office/word/2010/wordprocessingGroup"

    ''' <summary>
    ''' VerifyInnerMistake compares these against whole paragraph texts using List.Contains, so a
    ''' paragraph matches only when its text equals an entry exactly.
    ''' </summary>
    Private ReadOnly TargetTexts As List(Of String) = New List(Of String) From {
        "父母の会事務局　山本（TEL：03-1234-XXXX）"
    }

    ''' <summary>
    ''' (1)四角形の図形内のテキストボックスに、解答と同じ文字列が入力されていることを検証します。<br/>
    ''' (2)各段落の段落記号の書式（スタイル、斜体、色、フォントサイズ）が解答と同じに設定されていることを検証します。
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' (1)

        Dim workRect As Wordprocessing.Drawing = GetRectangleDrawing(WorkDocument)
        ' A work document without a qualifying drawing fails at once; the answer side below is not
        ' null-checked, so the answer document must contain one.
        If workRect Is Nothing Then
            Return False
        End If

        Dim answerRect As Wordprocessing.Drawing = GetRectangleDrawing(AnswerDocument)

        ' Text box contents whose InnerText is empty are skipped, so the first one holding any
        ' text is the one compared.
        Dim workTextContent As TextBoxContent = (From tc As TextBoxContent In workRect.Descendants(Of TextBoxContent)()
            Where Not String.IsNullOrEmpty(tc.InnerText)
            Select tc).FirstOrDefault()
        If workTextContent Is Nothing Then
            Return False
        End If

        Dim answerTextContent As TextBoxContent = (From tc As TextBoxContent In answerRect.Descendants(Of TextBoxContent)()
            Where Not String.IsNullOrEmpty(tc.InnerText)
            Select tc).FirstOrDefault()
        ' Equal paragraph counts let the loop pair work and answer paragraphs by index.
        If workTextContent.Elements(Of Paragraph)().Count() <> answerTextContent.Elements(Of Paragraph)().Count() Then
            Return False
        End If

        For i As Integer = 0 To workTextContent.Elements(Of Paragraph)().Count() - 1
            Dim workPara As Paragraph = workTextContent.Elements(Of Paragraph)()(i)
            Dim answerPara As Paragraph = answerTextContent.Elements(Of Paragraph)()(i)

            ' Text is compared exactly, so differences in case, spacing or full-width characters
            ' fail before any formatting is checked.
            If Not answerPara.InnerText.Equals(workPara.InnerText) Then
                Return False
            End If

            Dim workParagraphProperties As ParagraphProperties = workPara.ParagraphProperties
            ' A work paragraph with no paragraph properties cannot carry paragraph-mark
            ' formatting, so it fails.
            If workParagraphProperties Is Nothing Then
                Return False
            End If

            Dim answerParagraphProperties As ParagraphProperties = answerPara.ParagraphProperties

            ' These are the run properties of the paragraph mark itself, not of the text runs, so
            ' only the mark's formatting is compared.
            Dim workRunMarkProperties As ParagraphMarkRunProperties = workParagraphProperties.ParagraphMarkRunProperties
            If workRunMarkProperties Is Nothing Then
                Return False
            End If

            Dim answerRunMarkProperties As ParagraphMarkRunProperties = answerParagraphProperties.ParagraphMarkRunProperties
            ' Each check takes the first element of that type from each side, or Nothing when
            ' absent, and passes both to IsSameVal_OpenXmlLeafElement.
            If Not IsSameVal_OpenXmlLeafElement(workRunMarkProperties.Elements(Of RunStyle)().FirstOrDefault(), answerRunMarkProperties.Elements(Of RunStyle)().FirstOrDefault()) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlLeafElement(workRunMarkProperties.Elements(Of Italic)().FirstOrDefault(), answerRunMarkProperties.Elements(Of Italic)().FirstOrDefault()) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlLeafElement(workRunMarkProperties.Elements(Of ItalicComplexScript)().FirstOrDefault(), answerRunMarkProperties.Elements(Of ItalicComplexScript)().FirstOrDefault()) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlLeafElement(workRunMarkProperties.Elements(Of Color)().FirstOrDefault(), answerRunMarkProperties.Elements(Of Color)().FirstOrDefault()) Then
                Return False
            End If

            ' Reading ThemeColor and ThemeTint needs a Color element on both sides; without one,
            ' FirstOrDefault returns Nothing and the property access raises
            ' NullReferenceException.
            If Not IsSameVal_OpenXmlSimpleType(workRunMarkProperties.Elements(Of Color)().FirstOrDefault().ThemeColor, answerRunMarkProperties.Elements(Of Color)().FirstOrDefault().ThemeColor) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(workRunMarkProperties.Elements(Of Color)().FirstOrDefault().ThemeTint, answerRunMarkProperties.Elements(Of Color)().FirstOrDefault().ThemeTint) Then
                Return False
            End If

            ' Font size is checked both for the regular and the complex-script size element.
            If Not IsSameVal_OpenXmlLeafElement(workRunMarkProperties.Elements(Of FontSize)().FirstOrDefault(), answerRunMarkProperties.Elements(Of FontSize)().FirstOrDefault()) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlLeafElement(workRunMarkProperties.Elements(Of FontSizeComplexScript)().FirstOrDefault(), answerRunMarkProperties.Elements(Of FontSizeComplexScript)().FirstOrDefault()) Then
                Return False
            End If
        Next

        ' Reached only when every paragraph pair matched in text and in all mark properties.
        Return True
    End Function

    ''' <summary>
    ''' (4)対象の文字列がテキストボックスの外に入力されていないことを検証します。<br/>
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        For Each workPara As WordprocessingDocument.ParagraphWrapper In WorkDocument.Paragraphs
            If TargetTexts.Contains(workPara.Text) Then
                ' A target paragraph with no TextBoxContent ancestor lies in the body, which
                ' fails; if no target text is found at all, the method returns True.
                If workPara.Source.Ancestors(Of TextBoxContent)().Count() = 0 Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' テキストボックスである筈の図形オブジェクトを取得します.
    ''' </summary>
    ''' <param name="document"></param>
    ''' <returns></returns>
    Private Function GetRectangleDrawing(ByVal document As WordprocessingDocument) As Wordprocessing.Drawing
        ' Descendants yields drawings in document order, so the first drawing meeting both
        ' conditions is returned.
        For Each draw As Wordprocessing.Drawing In document.Body.Descendants(Of Wordprocessing.Drawing)()
            Dim rectanglePreset As Dml.PresetGeometry = (From p As Dml.PresetGeometry In draw.Descendants(Of Dml.PresetGeometry)()
                                                         Where p.Preset.Value = Dml.ShapeTypeValues.Rectangle
                                                         Select p).FirstOrDefault()
            If rectanglePreset Is Nothing Then
                Continue For
            End If

            ' The null check on Uri keeps graphic data without a uri attribute from being
            ' dereferenced.
            Dim graphicData As Dml.GraphicData = (From g As Dml.GraphicData In draw.Descendants(Of Dml.GraphicData)()
                                                  Where g.Uri IsNot Nothing AndAlso GraphicDataUri.Equals(g.Uri.Value)
                                                  Select g).FirstOrDefault()

            If graphicData Is Nothing Then
                Continue For
            End If

            Return draw
        Next

        ' Nothing signals that no drawing qualified; VerifyInner treats this as failure for the
        ' work document.
        Return Nothing
    End Function

End Class
