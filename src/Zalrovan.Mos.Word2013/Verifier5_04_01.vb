' Checks that the heading 1 style in the work document was changed to match the answer's spacing,
' colour, shadow and text outline. Each property is read from the style definition, not from
' paragraphs, and the first mismatch returns False. The Word 2010 effects (shadow, text outline)
' appear as unknown child elements of the style's run properties. They are found by local name and
' rebuilt as typed objects with CreateNew so their attributes can be compared. On the work side, a
' missing element is treated as a wrong answer. The answer side is read without such checks.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Office2010.Word

''' <summary>
''' タスク5-4-1 検証処理
''' </summary>
Public Class Verifier5_04_01
    Inherits AbstractWordprocessingDocumentVerifier

    Public Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean

        ' Looked up by the built-in style name "heading 1", not by style ID; without it in the
        ' work document there is nothing to compare.
        Dim wStyle As Style = WorkDocument.GetStyleByName("heading 1")
        If wStyle Is Nothing Then
            Return False
        End If
        Dim aStyle As Style = AnswerDocument.GetStyleByName("heading 1")

        ' 見出し1に適用している段落スタイル
        Dim wStyleParagraph As StyleParagraphProperties = wStyle.StyleParagraphProperties
        If wStyleParagraph Is Nothing Then
            Return False
        End If
        Dim aStyleParagraph As StyleParagraphProperties = aStyle.StyleParagraphProperties

        ' 行間と段落間隔
        Dim wStyleParagraphSBL As SpacingBetweenLines = wStyleParagraph.SpacingBetweenLines
        If wStyleParagraphSBL Is Nothing Then
            Return False
        End If
        Dim aStyleParagraphSBL As SpacingBetweenLines = aStyleParagraph.SpacingBetweenLines
        ' Spacing is compared both in absolute units (Before/After) and in line units
        ' (BeforeLines/AfterLines), so a value set in the other unit does not match.
        If IsSameVal_OpenXmlSimpleType(wStyleParagraphSBL.Before, aStyleParagraphSBL.Before) = False Then
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(wStyleParagraphSBL.BeforeLines, aStyleParagraphSBL.BeforeLines) = False Then
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(wStyleParagraphSBL.After, aStyleParagraphSBL.After) = False Then
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(wStyleParagraphSBL.AfterLines, aStyleParagraphSBL.AfterLines) = False Then
            Return False
        End If

        Dim wStyleRP As StyleRunProperties = wStyle.StyleRunProperties
        If wStyleRP Is Nothing Then
            Return False
        End If
        Dim aStyleRP As StyleRunProperties = aStyle.StyleRunProperties

        ' 色
        If IsSameVal_OpenXmlLeafElement(wStyleRP.Color, aStyleRP.Color) = False Then
            Return False
        End If

        ' 図形の効果の（影）
        Dim wStyleShadow = CreateNew(Of Office2010.Word.Shadow)(wStyleRP.Elements(Of OpenXmlUnknownElement)().FirstOrDefault(Function(elem) "shadow".Equals(elem.LocalName)))
        If wStyleShadow Is Nothing Then
            Return False
        End If
        Dim aStyleShadow = CreateNew(Of Office2010.Word.Shadow)(aStyleRP.Elements(Of OpenXmlUnknownElement)().FirstOrDefault(Function(elem) "shadow".Equals(elem.LocalName)))

        ' 配置
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.Alignment, aStyleShadow.Alignment) = False Then
            Return False
        End If
        ' ぼかし
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.BlurRadius, aStyleShadow.BlurRadius) = False Then
            Return False
        End If
        ' 角度
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.DirectionAngle, aStyleShadow.DirectionAngle) = False Then
            Return False
        End If
        ' 距離
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.DistanceFromText, aStyleShadow.DistanceFromText) = False Then
            Return False
        End If
        ' シアー
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.VerticalSkewAngle, aStyleShadow.VerticalSkewAngle) = False Then
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.HorizontalSkewAngle, aStyleShadow.HorizontalSkewAngle) = False Then
            Return False
        End If
        ' サイズの変更
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.VerticalScalingFactor, aStyleShadow.VerticalScalingFactor) = False Then
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(wStyleShadow.HorizontalScalingFactor, aStyleShadow.HorizontalScalingFactor) = False Then
            Return False
        End If
        ' 影の色
        Dim wColor As SchemeColor = wStyleShadow.SchemeColor
        If wColor Is Nothing Then
            Return False
        End If
        Dim aColor As SchemeColor = aStyleShadow.SchemeColor
        If IsSameVal_OpenXmlSimpleType(wColor.Val, aColor.Val) = False Then
            Return False
        End If
        ' 透過性
        Dim wAlpha = wColor.Elements(Of Office2010.Word.Alpha)().FirstOrDefault
        If wAlpha Is Nothing Then
            Return False
        End If
        Dim aAlpha = aColor.Elements(Of Office2010.Word.Alpha)().FirstOrDefault
        If IsSameVal_OpenXmlSimpleType(wAlpha.Val, aAlpha.Val) = False Then
            Return False
        End If

        ' 文字の輪郭
        Dim wStyleTO = CreateNew(Of TextOutlineEffect)(wStyleRP.Elements(Of OpenXmlUnknownElement)().FirstOrDefault(Function(elem) "textOutline".Equals(elem.LocalName)))
        If wStyleTO Is Nothing Then
            Return False
        End If
        Dim aStyleTO = CreateNew(Of TextOutlineEffect)(aStyleRP.Elements(Of OpenXmlUnknownElement)().FirstOrDefault(Function(elem) "textOutline".Equals(elem.LocalName)))
        ' パスの整列
        If IsSameVal_OpenXmlSimpleType(wStyleTO.Alignment, aStyleTO.Alignment) = False Then
            Return False
        End If
        ' 終点
        If IsSameVal_OpenXmlSimpleType(wStyleTO.CapType, aStyleTO.CapType) = False Then
            Return False
        End If
        ' 線種
        If IsSameVal_OpenXmlSimpleType(wStyleTO.Compound, aStyleTO.Compound) = False Then
            Return False
        End If
        ' 幅(W)
        If IsSameVal_OpenXmlSimpleType(wStyleTO.LineWidth, aStyleTO.LineWidth) = False Then
            Return False
        End If

        ' 色
        If wStyleTO.Elements(Of NoFillEmpty)().FirstOrDefault Is Nothing Then
            Return False
        End If

        ' 実線種類
        Dim wPLDEmpty = wStyleTO.Elements(Of PresetLineDashProperties)().FirstOrDefault
        If wPLDEmpty Is Nothing Then
            Return False
        End If
        ' The dash style is checked against a fixed solid value rather than against the answer
        ' document.
        If wPLDEmpty.Val.Value <> PresetLineDashValues.Solid Then
            Return False
        End If

        ' 角の形式
        If wStyleTO.Elements(Of RoundEmpty)().FirstOrDefault Is Nothing Then
            Return False
        End If
        Return True
    End Function

End Class
