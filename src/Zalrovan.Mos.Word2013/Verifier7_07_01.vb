' Compares the page border of the working document's last section with the answer's. After the
' offset origin, each side is checked in the order top, left, bottom, right on six attributes:
' line style, spacing, width, hex color, theme color and theme shade. A missing border element in
' the working document fails, and the first differing attribute ends the check.
Imports Zalrovan.Mos.[Core]
Imports OxW = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 文書にページの枠線が適用されていることを確認する
''' </summary>
''' <remarks>
''' 線種スタイル -  実線
''' <br>	
''' 色 -  濃い青、テキスト2
''' <br>
''' 幅 -  3pt
''' <br>	
''' 絵柄 - （なし）
''' <br>
''' 
''' 以上の 枠線を ページ罫線で設定する
''' </remarks>
Public Class Verifier7_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' Descendants yields section properties in document order, so the last one is the
        ' body-level one of the final section when the body has it; the borders of earlier
        ' sections are not checked.
        Dim sectPropWork As OxW.SectionProperties = WorkDocument.Body.Descendants(Of OxW.SectionProperties)().LastOrDefault()
        If sectPropWork Is Nothing Then Return False

        ' 解答データと比較する
        Dim sectPropAns As OxW.SectionProperties = AnswerDocument.Body.Descendants(Of OxW.SectionProperties)().LastOrDefault()

        ' Elements looks only at direct children of the section properties.
        Dim pageBordersWork As OxW.PageBorders = sectPropWork.Elements(Of OxW.PageBorders)().FirstOrDefault()
        If pageBordersWork Is Nothing Then Return False

        ' The answer's section and border elements are read without null checks, so the answer
        ' file must contain page borders with all four sides.
        Dim pageBordersAns As OxW.PageBorders = sectPropAns.Elements(Of OxW.PageBorders)().FirstOrDefault()
        If Not IsSameVal_OpenXmlSimpleType(pageBordersWork.OffsetFrom, pageBordersAns.OffsetFrom) Then Return False

        Dim topBrdWork As OxW.TopBorder = pageBordersWork.TopBorder
        If topBrdWork Is Nothing Then Return False

        Dim topBrdAns As OxW.TopBorder = pageBordersAns.TopBorder
        If Not IsSameVal_OpenXmlSimpleType(topBrdWork.Val, topBrdAns.Val) Then Return False
        ' Space is the gap from the text or page edge chosen by OffsetFrom, measured in points.
        If Not IsSameVal_OpenXmlSimpleType(topBrdWork.Space, topBrdAns.Space) Then Return False
        ' Border width is stored in eighths of a point, so the 3 pt in the remarks is stored as
        ' 24.
        If Not IsSameVal_OpenXmlSimpleType(topBrdWork.Size, topBrdAns.Size) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(topBrdWork.Color, topBrdAns.Color) Then Return False
        ' The theme color and its shade are compared as well as the hex Color, so a matching hex
        ' with a different theme reference still fails.
        If Not IsSameVal_OpenXmlSimpleType(topBrdWork.ThemeColor, topBrdAns.ThemeColor) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(topBrdWork.ThemeShade, topBrdAns.ThemeShade) Then Return False

        ' The left, bottom and right sides repeat the same six checks as the top side.
        Dim leftBrdWork As OxW.LeftBorder = pageBordersWork.LeftBorder
        If leftBrdWork Is Nothing Then Return False

        Dim leftBrdAns As OxW.LeftBorder = pageBordersAns.LeftBorder
        If Not IsSameVal_OpenXmlSimpleType(leftBrdWork.Val, leftBrdAns.Val) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(leftBrdWork.Space, leftBrdAns.Space) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(leftBrdWork.Size, leftBrdAns.Size) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(leftBrdWork.Color, leftBrdAns.Color) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(leftBrdWork.ThemeColor, leftBrdAns.ThemeColor) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(leftBrdWork.ThemeShade, leftBrdAns.ThemeShade) Then Return False

        Dim bottomBrdWork As OxW.BottomBorder = pageBordersWork.BottomBorder
        If bottomBrdWork Is Nothing Then Return False

        Dim bottomBrdAns As OxW.BottomBorder = pageBordersAns.BottomBorder
        If Not IsSameVal_OpenXmlSimpleType(bottomBrdWork.Val, bottomBrdAns.Val) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(bottomBrdWork.Space, bottomBrdAns.Space) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(bottomBrdWork.Size, bottomBrdAns.Size) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(bottomBrdWork.Color, bottomBrdAns.Color) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(bottomBrdWork.ThemeColor, bottomBrdAns.ThemeColor) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(bottomBrdWork.ThemeShade, bottomBrdAns.ThemeShade) Then Return False

        Dim rightBrdWork As OxW.RightBorder = pageBordersWork.RightBorder
        If rightBrdWork Is Nothing Then Return False

        Dim rightBrdAns As OxW.RightBorder = pageBordersAns.RightBorder
        If Not IsSameVal_OpenXmlSimpleType(rightBrdWork.Val, rightBrdAns.Val) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(rightBrdWork.Space, rightBrdAns.Space) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(rightBrdWork.Size, rightBrdAns.Size) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(rightBrdWork.Color, rightBrdAns.Color) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(rightBrdWork.ThemeColor, rightBrdAns.ThemeColor) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(rightBrdWork.ThemeShade, rightBrdAns.ThemeShade) Then Return False

        Return True

    End Function

End Class
