' Checks that a text box in the work document has theme background text colour, is placed at the
' bottom right of the margins, has a tx2 outline and a rectangle shape, and holds exactly the two
' target lines as its paragraphs. VerifyInner walks from the graphic data to its TextBoxInfo2 and
' AlternateContent for colours and placement, then reads the paragraphs inside TextBoxInfo2.
' VerifyInnerMistake passes only when WorkDocument.GetParagraph finds neither target line. Every
' expected value is a constant and the first mismatch returns False.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Drawing

''' <summary>
''' Word2013 2.30.1 テキストボックスの塗りつぶしとテキストが追加されている
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_30_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' ターゲットテーマカラー
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ThemeColorName As String = "background1"

    ''' <summary>
    ''' ターゲットカラー値
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ColorValue As String = "FFFFFF"

    ''' <summary>
    ''' ターゲットテキスト1
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetText1 As String = "◎主催：中央町商店街事務所"
    ''' <summary>
    ''' ターゲットテキスト2
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetText2 As String = "（TEL：03-xxxx-xxxx）"

    Public Sub New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        Dim tGraphicDatas = WorkDocument.GetGraphicDatas
        Dim tTextBoxInfoGraphicData As DocumentFormat.OpenXml.Drawing.GraphicData = Nothing
        Dim tTextBoxInfo2 As TextBoxInfo2 = Nothing

        ' A later graphic data holding a TextBoxInfo2 overwrites an earlier pick, so the last text
        ' box found is the one checked.
        For Each tGraphicData In tGraphicDatas
            If tGraphicData.Descendants(Of TextBoxInfo2)().Count = 0 Then
                Continue For
            Else
                tTextBoxInfo2 = tGraphicData.Descendants(Of TextBoxInfo2).FirstOrDefault
                tTextBoxInfoGraphicData = tGraphicData
            End If
        Next

        ' The anchor is read from this wrapper, so a text box drawing outside an AlternateContent
        ' fails here.
        Dim tAlternateContents = tTextBoxInfoGraphicData.Ancestors(Of DocumentFormat.OpenXml.AlternateContent)
        If tAlternateContents.Count = 0 Then
            Return False
        End If
        Dim tAlternateContent = tAlternateContents.ElementAtOrDefault(0)

        'テーマの背景1の色が適用されている
        Dim tColor = tTextBoxInfo2.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Color)()

        If tColor.Count = 0 Then
            Return False

        End If
        ' Every text colour in the box must reference themeColor "background1" with val "FFFFFF";
        ' a missing attribute on any one w:color fails.
        For Each tColor2 In tColor
            If tColor2.ThemeColor Is Nothing Then
                Return False
            End If
            If tColor2.Val Is Nothing Then
                Return False
            End If
            If Not ThemeColorName.Equals(tColor2.ThemeColor.InnerText) Then
                Return False
            End If

            If Not ColorValue.Equals(tColor2.Val.InnerText) Then
                Return False
            End If
        Next

        ''テキストボックスが右下に配置されている

        Dim tXDrawingAnchors = tAlternateContent.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor)()


        If tXDrawingAnchors.Count = 0 Then
            Return False
        End If
        ' Only the first wp:anchor is used; a drawing placed inline has none and fails on the
        ' count above.
        Dim tXDrawingAnchor = tXDrawingAnchors.FirstOrDefault

        Dim tHorizontalPositions = tXDrawingAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalPosition)

        If tHorizontalPositions.Count = 0 Then
            Return False
        End If
        ' The horizontal position must use relativeFrom "margin" and align "right", compared as
        ' exact lowercase strings.
        Dim tHorizontalPosition = tHorizontalPositions.FirstOrDefault

        'ユーザードキュメントの図の位置が指定された位置の相対参照が右の余白か
        If tHorizontalPosition.RelativeFrom Is Nothing OrElse Not "margin".Equals(tHorizontalPosition.RelativeFrom.InnerText) Then
            Return False

        End If

        Dim tHorizontalAlignments = tHorizontalPosition.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalAlignment)

        If tHorizontalAlignments.Count = 0 Then
            Return False
        End If

        Dim tHorizontalAlignment = tHorizontalAlignments.FirstOrDefault
        If Not "right".Equals(tHorizontalAlignment.InnerText) Then
            Return False

        End If

        Dim tVerticalPositions = tXDrawingAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition)


        If tVerticalPositions.Count = 0 Then
            Return False
        End If
        Dim tVerticalPosition = tVerticalPositions.FirstOrDefault

        'ユーザードキュメントの図の位置が指定された位置の相対参照が下の余白か
        If tVerticalPosition.RelativeFrom Is Nothing OrElse Not "margin".Equals(tVerticalPosition.RelativeFrom.InnerText) Then
            Return False

        End If

        Dim tVerticalAlignments = tVerticalPosition.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalAlignment)


        ' With relativeFrom "margin", align "bottom" sets the box's bottom edge on the bottom
        ' margin.
        Dim tVerticalAlignment = tVerticalAlignments.FirstOrDefault
        If "bottom".Equals(tVerticalAlignment.InnerText) = False Then

            Return False
        End If

        'テキストボックスの枠線の色が適用されている
        Dim tShapePropertiesSchemeColors = tTextBoxInfoGraphicData.Descendants(Of SchemeColor)()

        If tShapePropertiesSchemeColors.Count = 0 Then
            Return False
        End If

        ' The first a:schemeClr in document order inside the graphic data stands for the outline
        ' colour and must be "tx2".
        Dim tShapePropertiesSchemeColor = tShapePropertiesSchemeColors.FirstOrDefault

        If "tx2".Equals(tShapePropertiesSchemeColor.Val.InnerText) = False Then
            Return False

        End If

        'テキストボックスの形状が四角形である
        Dim tShapePropertiesPresetGeometrys = tTextBoxInfoGraphicData.Descendants(Of PresetGeometry)()

        If tShapePropertiesPresetGeometrys.Count = 0 Then
            Return False
        End If

        ' prst must be present, parsed and "rect"; any other preset shape fails.
        Dim tShapePropertiesPresetGeometry = tShapePropertiesPresetGeometrys.FirstOrDefault
        If tShapePropertiesPresetGeometry.Preset Is Nothing OrElse _
            tShapePropertiesPresetGeometry.Preset.HasValue = False OrElse "rect".Equals(tShapePropertiesPresetGeometry.Preset.InnerText) = False Then
            Return False

        End If
        'ユーザードキュメントの図にテキストがあること
        Dim tParagraphs = tTextBoxInfo2.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)()
        ' All w:p descendants of the text box content are counted in document order, so an extra
        ' empty paragraph makes three and fails.
        If tParagraphs.Count <> 2 Then
            Return False
        End If

        ' InnerText joins the text of every run in the paragraph, so text split across runs still
        ' matches, but an added space or changed character breaks the exact equality.
        If TargetText1.Equals(tParagraphs.ElementAtOrDefault(0).InnerText) = False Then
            Return False
        End If

        If TargetText2.Equals(tParagraphs.ElementAtOrDefault(1).InnerText) = False Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Returns False as soon as GetParagraph finds either target line in the work document, and
    ''' True only when both lookups return Nothing.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim tStartParagraph = WorkDocument.GetParagraph(TargetText1, False, True, True)

        If tStartParagraph IsNot Nothing Then
            Return False
        End If
        Dim tStartParagraph2 = WorkDocument.GetParagraph(TargetText2, False, True, True)

        If tStartParagraph2 IsNot Nothing Then
            Return False
        End If
        Return True
    End Function
End Class
