' Checks a building block and the answer document against each other. It opens the building-blocks
' file read-only and finds the glossary entry named "会社情報". That entry must be in category "全般",
' sit in the document-parts gallery and have Content behavior. The first rectangle drawing in the
' entry is then matched against the first rectangle drawing in the answer document's body. Their
' text-box paragraphs must agree in count and text, and their paragraph-mark italic, color, theme
' color and tint, and font size must match. Any missing piece or mismatch returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier3_10_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean
        ' The file's existence is checked before Open, so a missing building-blocks file gives
        ' False rather than reaching Open.
        If Not SettingsWorker3_10.GetBuildingBlocksInfo.Exists Then
            'bulidingファイルが存在しない場合
            Return False
        End If
        ' Opened with isEditable False inside Using, so the package is disposed on every early
        ' Return below as well as on the final one.
        Using customDoc As Packaging.WordprocessingDocument = Packaging.WordprocessingDocument.Open(SettingsWorker3_10.GetBuildingBlocksInfo.FullName, False)
            'Get MainDocumentPart
            If customDoc Is Nothing Then
                Return False
            End If

            'Get GlossDocumentPart
            If customDoc.MainDocumentPart Is Nothing Then
                Return False
            End If

            ' Building blocks live in the glossary part under the main document part; a file
            ' without one cannot hold the entry.
            If customDoc.MainDocumentPart.GlossaryDocumentPart Is Nothing Then
                Return False
            End If

            If CType(customDoc.MainDocumentPart.GlossaryDocumentPart, OpenXmlPart).RootElement Is Nothing Then
                Return False
            End If

            '「会社情報」ブロックをクエリする
            Dim docParts =
                CType(customDoc.MainDocumentPart.GlossaryDocumentPart, OpenXmlPart).RootElement.Descendants(Of DocPartName)
            ' The name must match exactly, and names without a Val are skipped. Only the first
            ' match in document order is used, so a later duplicate entry is never checked.
            Dim correctDocBlockName As DocPartName =
                docParts.Where(Function(n) n.Val IsNot Nothing AndAlso n.Val.Value = "会社情報").FirstOrDefault()
            If correctDocBlockName Is Nothing Then
                Return False
            End If

            'ブロックのカテゴリと動作の抽出。
            Dim docPartProperties As DocPartProperties = correctDocBlockName.Ancestors(Of DocPartProperties).FirstOrDefault()
            If docPartProperties Is Nothing Then
                Return False
            End If
            Dim targetBlockCategory As Category =
                docPartProperties.Category
            'カテゴリは全般
            If targetBlockCategory Is Nothing Then
                Return False
            End If
            ' The category name is compared as an exact string, so a category with another name or
            ' spelling fails even when the gallery is right.
            If "全般".Equals(targetBlockCategory.Name.Val.Value) = False Then
                Return False
            End If
            'カテゴリは文書パート
            If Not targetBlockCategory.Gallery.Val.Value = DocPartGalleryValues.DocumentPart Then
                Return False
            End If
            'BehaviorをDocPartの子から選択する（DocPropertiesの子だけでない）
            '動作は内容
            Dim docpart As DocPart = correctDocBlockName.Ancestors(Of DocPart).FirstOrDefault()
            If docpart Is Nothing Then
                Return False
            End If
            Dim behavior As Behavior = docpart.Descendants(Of Behavior).FirstOrDefault
            If behavior Is Nothing Then
                Return False
            End If

            If Not behavior.Val.Value = DocPartBehaviorValues.Content Then
                Return False
            End If

            '「四角形」図形の抽出
            Dim targetDrawing = GetRectangleDrawing(docpart)
            If targetDrawing Is Nothing Then
                Return False
            End If

            'answer documentから「四角形」図形の抽出
            Dim toCompareDrawing As Wordprocessing.Drawing = GetRectangleDrawing(AnswerDocument.Body)

            Dim buildingTextBox As TextBoxContent = targetDrawing.Descendants(Of TextBoxContent).FirstOrDefault()
            If buildingTextBox Is Nothing Then
                Return False
            End If
            Dim answerTextBox As TextBoxContent = toCompareDrawing.Descendants(Of TextBoxContent).FirstOrDefault()

            ' Elements takes only direct child paragraphs of the text box, so paragraphs nested
            ' deeper, such as inside a table, are neither counted nor compared.
            Dim buildingParagraphs As IEnumerable(Of Paragraph) = buildingTextBox.Elements(Of Paragraph)()
            Dim answerParagraphs As IEnumerable(Of Paragraph) = answerTextBox.Elements(Of Paragraph)()

            'テキスト段落の数
            If Not buildingParagraphs.Count() = answerParagraphs.Count() Then
                Return False
            End If

            'テキスト内容とフォント
            For pCounter = 0 To buildingParagraphs.Count - 1
                Dim buildingPara = buildingParagraphs.ElementAtOrDefault(pCounter)
                Dim answerPara = answerParagraphs.ElementAtOrDefault(pCounter)
                'テキスト内容
                If Not answerPara.InnerText.Equals(buildingPara.InnerText) Then
                    Return False
                End If

                'パラグラフのプロパティ
                Dim prop As ParagraphProperties = buildingPara.ParagraphProperties
                ' The building-side paragraph must carry paragraph properties with paragraph-mark
                ' run properties. Those mark properties, not the properties of the text runs, are
                ' what get compared.
                If prop Is Nothing Then
                    Return False
                End If

                Dim toCompareProp As ParagraphProperties = answerPara.ParagraphProperties
                Dim markProp As ParagraphMarkRunProperties = prop.ParagraphMarkRunProperties
                If markProp Is Nothing Then
                    Return False
                End If
                Dim toCompareMarkProp As ParagraphMarkRunProperties = toCompareProp.ParagraphMarkRunProperties
                ' Each property is the first element of its type under the mark properties, and
                ' each pair is passed to the base-class comparison helper.
                If Not Me.IsSameVal_OpenXmlLeafElement(Of Italic)(markProp.Elements(Of Italic).FirstOrDefault, toCompareMarkProp.Elements(Of Italic).FirstOrDefault) Then
                    Return False
                End If

                If Not Me.IsSameVal_OpenXmlLeafElement(Of ItalicComplexScript)(markProp.Elements(Of ItalicComplexScript).FirstOrDefault, toCompareMarkProp.Elements(Of ItalicComplexScript).FirstOrDefault) Then
                    Return False
                End If

                If Not Me.IsSameVal_OpenXmlLeafElement(Of Color)(markProp.Elements(Of Color).FirstOrDefault, toCompareMarkProp.Elements(Of Color).FirstOrDefault) Then
                    Return False
                End If
                ' The Color element's ThemeColor and ThemeTint attributes are compared on their
                ' own, in addition to the Color element comparison above.
                If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeColorValues))(markProp.Elements(Of Color).FirstOrDefault.ThemeColor, toCompareMarkProp.Elements(Of Color).FirstOrDefault.ThemeColor) Then
                    Return False
                End If

                If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(markProp.Elements(Of Color).FirstOrDefault.ThemeTint, toCompareMarkProp.Elements(Of Color).FirstOrDefault.ThemeTint) Then
                    Return False
                End If

                If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(markProp.Elements(Of FontSize).FirstOrDefault, toCompareMarkProp.Elements(Of FontSize).FirstOrDefault) Then
                    Return False
                End If

                If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSizeComplexScript)(markProp.Elements(Of FontSizeComplexScript).FirstOrDefault, toCompareMarkProp.Elements(Of FontSizeComplexScript).FirstOrDefault) Then
                    Return False
                End If

            Next

            Return True
        End Using
    End Function

    ''' <summary>
    ''' 「四角形」の図形を抽出
    ''' </summary>
    ''' <param name="root"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRectangleDrawing(root As OpenXmlElement) As Wordprocessing.Drawing
        ' Drawings are scanned in document order, and the preset geometry may sit at any depth
        ' under a drawing. The first drawing with a rectangle preset wins.
        For Each targetDrawing As Wordprocessing.Drawing In root.Descendants(Of Wordprocessing.Drawing)()
            Dim preGeom As DocumentFormat.OpenXml.Drawing.PresetGeometry = targetDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.PresetGeometry).
                    Where(Function(p) p.Preset.Value = DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Rectangle).FirstOrDefault()

            If preGeom Is Nothing Then
                Continue For
            End If

            Return targetDrawing
        Next
        ' Nothing means no drawing under root has a rectangle preset.
        Return Nothing
    End Function

End Class
