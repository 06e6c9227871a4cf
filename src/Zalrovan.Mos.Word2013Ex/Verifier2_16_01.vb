' Checks a floating teardrop shape. Its anchor must be centered vertically, its style references
' must use the expected theme colors, and its text box must start with a TOC field and a first
' paragraph reading FirstText. The DrawingML branch is checked first; the VML fallback of the same
' AlternateContent then supplies the text box inset. Each failed check returns False.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Vml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_16_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const DocPropertiesName As String = "涙形 3"
    Private Const FirstInstrText As String = " TOC \o ""1-3"" \h \z \u "
    Private Const FirstText As String = "内容"
    Private Const InsetTextFormat As String = "2mm,,0$"

    Protected Overrides Function VerifyInner() As Boolean
        '涙形の図形を探す
        Dim presetGeomery = WorkDocument.Body.Descendants(Of PresetGeometry)().FirstOrDefault(Function(pg) pg.Preset.Value = ShapeTypeValues.Teardrop)
        If presetGeomery Is Nothing Then

            Return False
        End If
        Dim drawObj = presetGeomery.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)().FirstOrDefault()
        Dim drawPosition = drawObj.Elements(Of Wordprocessing.Anchor)().FirstOrDefault()

        '図形の位置
        Dim vertPosition = drawPosition.VerticalPosition
        ' The alignment is compared by its serialized text, so only the value center passes.
        If vertPosition.VerticalAlignment.InnerText <> "center" Then

            Return False
        End If

        Dim shapeSettingNode = drawPosition.Elements(Of DocumentFormat.OpenXml.Drawing.Graphic)().FirstOrDefault()

        '枠線の色
        Dim lineStyle = shapeSettingNode.Descendants(Of DocumentFormat.OpenXml.Office2010.Word.DrawingShape.ShapeStyle)().FirstOrDefault()
        'ShapeStyle > lnRef > schemeColor
        If lineStyle.LineReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Accent6 Then

            Return False
        End If

        '塗りつぶしと効果の色
        'ShapeStyle > fillRef > schemeColor
        'ShapeStyle > effectRef > schemeColor
        If lineStyle.FillReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Accent6 Then

            Return False
        End If
        If lineStyle.EffectReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Accent6 Then

            Return False
        End If


        '図形内のテキスト色
        'ShapeStyle > fontRef > schemeColor
        If lineStyle.FontReference.SchemeColor.Val.Value <> DocumentFormat.OpenXml.Drawing.SchemeColorValues.Dark1 Then

            Return False
        End If

        Dim tbContent = shapeSettingNode.Descendants(Of TextBoxContent)().FirstOrDefault()


        'フィールドコードが上詰めで入力されている
        Dim fieldCodeElem = tbContent.Descendants(Of FieldCode)().FirstOrDefault()
        If fieldCodeElem.Space.Value <> SpaceProcessingModeValues.Preserve Then

            Return False
        End If
        If Not FirstInstrText.Equals(fieldCodeElem.InnerText) Then

            Return False
        End If

        '１行目が「内容」であること
        Dim firstParg = tbContent.Descendants(Of SdtContentBlock).FirstOrDefault().Elements(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph).FirstOrDefault()
        If firstParg Is Nothing Then

            Return False
        End If

        If Not FirstText.Equals(firstParg.Elements(Of DocumentFormat.OpenXml.Wordprocessing.Run)().FirstOrDefault(). _
                Elements(Of DocumentFormat.OpenXml.Wordprocessing.Text)().FirstOrDefault().Text) Then

            Return False
        End If

        Dim vmlTextBox = drawPosition.Ancestors(Of AlternateContent)().FirstOrDefault(). _
                        Elements(Of AlternateContentFallback)().FirstOrDefault(). _
                        Descendants(Of DocumentFormat.OpenXml.Vml.TextBox)().FirstOrDefault()

        ' InsetTextFormat is a regular expression anchored only at the end, so an inset of
        ' "2mm,,0" matches, and so does "1mm,2mm,,0".
        If Not System.Text.RegularExpressions.Regex.IsMatch(vmlTextBox.Inset.Value, InsetTextFormat) Then

            Return False
        End If
        Return True

    End Function
End Class
