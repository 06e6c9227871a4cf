' Checks that the page borders of the work document's last section match those of the answer
' document. The last SectionProperties in each body is read and its PageBorders child taken, and
' the offset origin is compared first. Then the top, left, bottom and right borders are each
' compared on style, spacing, color, theme color and theme shade, through
' IsSameVal_OpenXmlSimpleType. The first mismatch returns False, so later sides are not examined.
' A missing section, page-borders element or side in the work document fails at once, while the
' answer side is used without Nothing checks.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Office.CustomUI
Imports DocumentFormat.OpenXml.Office2013.Drawing
Imports Wp = DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_34_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' <para>ページ罫線の設定ダイアログで「罫線の種類」から「二重罫線」を選択していること。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' In document order the body-level sectPr comes after any paragraph-level ones, so
        ' LastOrDefault selects the properties of the final section.
        Dim workSectionProperty As Wp.SectionProperties = _
            WorkDocument.Body.Descendants(Of Wp.SectionProperties)().LastOrDefault()
        If workSectionProperty Is Nothing Then
            Return False
        End If
        Dim aswSectionProperty As Wp.SectionProperties = _
                AnswerDocument.Body.Descendants(Of Wp.SectionProperties)().LastOrDefault()

        Dim wsPageBorders As Wp.PageBorders = workSectionProperty.Elements(Of Wp.PageBorders).FirstOrDefault()
        If wsPageBorders Is Nothing Then
            Return False
        End If
        Dim aaPageBorders As Wp.PageBorders = aswSectionProperty.Elements(Of Wp.PageBorders).FirstOrDefault()
        ' OffsetFrom decides whether border spacing is measured from the page edge or from the
        ' text, so equal spacing values describe the same layout only when this also matches.
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.PageBorderOffsetValues))( _
        wsPageBorders.OffsetFrom, aaPageBorders.OffsetFrom) Then
            Return False
        End If
        '四辺それぞれの罫線を確認する。
        Dim wsTopBorder As Wp.TopBorder = wsPageBorders.TopBorder
        ' A side missing from the work document fails before any of its attributes are compared.
        If wsTopBorder Is Nothing Then
            Return False
        End If
        Dim asTopBorder As Wp.TopBorder = aaPageBorders.TopBorder
        ' Val is the border style. The answer's style is the reference, not a fixed double-line
        ' value in this code.
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.BorderValues))( _
        wsTopBorder.Val, asTopBorder.Val) Then
            Return False
        End If
        ' Space is the distance between the border and its reference edge, in points for page
        ' borders.
        If Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)( _
        wsTopBorder.Space, asTopBorder.Space) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsTopBorder.Color, asTopBorder.Color) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.ThemeColorValues))( _
        wsTopBorder.ThemeColor, asTopBorder.ThemeColor) Then
            Return False
        End If
        ' Border width (Size) and theme tint are not among the compared attributes, so a border
        ' that differs only in those still passes.
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsTopBorder.ThemeShade, asTopBorder.ThemeShade) Then
            Return False
        End If

        ' The left side runs the same five checks in the same order as the top.
        Dim wsLeftBorder As Wp.LeftBorder = wsPageBorders.LeftBorder
        If wsLeftBorder Is Nothing Then
            Return False
        End If
        Dim asLeftBorder As Wp.LeftBorder = aaPageBorders.LeftBorder
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.BorderValues))( _
        wsLeftBorder.Val, asLeftBorder.Val) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)( _
        wsLeftBorder.Space, asLeftBorder.Space) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsLeftBorder.Color, asLeftBorder.Color) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.ThemeColorValues))( _
        wsLeftBorder.ThemeColor, asLeftBorder.ThemeColor) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsLeftBorder.ThemeShade, asLeftBorder.ThemeShade) Then
            Return False
        End If

        ' The bottom side repeats the identical checks.
        Dim wsBottomBorder As Wp.BottomBorder = wsPageBorders.BottomBorder
        If wsBottomBorder Is Nothing Then
            Return False
        End If
        Dim asBottomBorder As Wp.BottomBorder = aaPageBorders.BottomBorder
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.BorderValues))( _
        wsBottomBorder.Val, asBottomBorder.Val) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)( _
        wsBottomBorder.Space, asBottomBorder.Space) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsBottomBorder.Color, asBottomBorder.Color) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.ThemeColorValues))( _
        wsBottomBorder.ThemeColor, asBottomBorder.ThemeColor) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsBottomBorder.ThemeShade, asBottomBorder.ThemeShade) Then
            Return False
        End If

        ' The right side comes last, so reaching the final Return means all four sides matched.
        Dim wsRightBorder As Wp.RightBorder = wsPageBorders.RightBorder
        If wsRightBorder Is Nothing Then
            Return False
        End If
        Dim asRightBorder As Wp.RightBorder = aaPageBorders.RightBorder
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.BorderValues))( _
        wsRightBorder.Val, asRightBorder.Val) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)( _
        wsRightBorder.Space, asRightBorder.Space) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsRightBorder.Color, asRightBorder.Color) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Wp.ThemeColorValues))( _
        wsRightBorder.ThemeColor, asRightBorder.ThemeColor) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of StringValue)( _
        wsRightBorder.ThemeShade, asRightBorder.ThemeShade) Then
            Return False
        End If

        Return True
    End Function

End Class
