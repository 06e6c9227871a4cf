' Checks a custom style, looked up by StyleName, against fixed expectations. It must be based on
' List Paragraph, be marked primary, and carry exact spacing, indentation, font, colour and size
' values. The checks run in order and the first mismatch returns False. Last, it confirms that
' List Paragraph itself carries no spacing and that a second named style does not exist.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4-5 文字書式をスタイルに設定する
''' </summary>
Public Class Verifier4_05_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Styles are found by display name through GetStyleByName, so these constants must match the
    ''' names exactly as stored.
    ''' </summary>
    Private Const StyleName As String = "箇条書きの強調"
    Private Const BaseStyleName As String = "List Paragraph"

    Protected Overrides Function VerifyInner() As Boolean
        'スタイル名"箇条書きの強調"のスタイルが存在する
        Dim style = WorkDocument.GetStyleByName(StyleName)
        If style Is Nothing Then
            Return False
        End If

        'スタイル"箇条書きの強調"のベースとなるスタイルは"List Paragraph"スタイル
        Dim baseStyle = WorkDocument.GetStyleByName(BaseStyleName)
        ' BasedOn holds a style ID, not a name. The base style is therefore looked up by name and
        ' its StyleId compared, which works whatever ID the document assigned.
        If Not IsSameVal_OpenXmlSimpleType(style.BasedOn.Val, baseStyle.StyleId) Then
            Return False
        End If

        'PrimaryStyleが1個設定されている
        If style.Elements(Of PrimaryStyle).Count <> 1 Then
            Return False
        End If

        '段落の間隔と行間
        Dim pPr = style.StyleParagraphProperties
        ' After, Line, Left and the font, colour and size values are string attributes, compared
        ' with ordinal, case-sensitive Equals. A colour written as "7030a0" would fail.
        If Not "0".Equals(pPr.SpacingBetweenLines.After.Value) Then
            'pPr.spacing.after = 0
            Return False
        End If
        ' AfterLines and LeftChars are integer attributes, so they are compared numerically rather
        ' than as text.
        If pPr.SpacingBetweenLines.AfterLines.Value <> 0 Then
            'pPr.spacing.afterLines = 0
            Return False
        End If
        If Not "360".Equals(pPr.SpacingBetweenLines.Line.Value) Then
            'pPr.spacing.line = 360
            Return False
        End If
        If pPr.SpacingBetweenLines.LineRule.Value <> LineSpacingRuleValues.Auto Then
            'pPr.spacing.lineRule = auto
            Return False
        End If

        'インデント
        If Not "420".Equals(pPr.Indentation.Left.Value) Then
            'pPr.Ind.left = 420
            Return False
        End If
        ' LeftChars is checked in addition to Left, so both indentation forms must carry the
        ' expected values.
        If Not pPr.Indentation.LeftChars.Value = 200 Then
            'pPr.Ind.Leftchars = 200
            Return False
        End If

        'フォント
        Dim rPr = style.StyleRunProperties
        '半角の英数字:HGS創英ﾌﾟﾚｾﾞﾝｽEB
        If Not "HGS創英ﾌﾟﾚｾﾞﾝｽEB".Equals(rPr.RunFonts.Ascii.Value) Then
            Return False
        End If
        '全角文字: HGS創英ﾌﾟﾚｾﾞﾝｽEB
        If Not "HGS創英ﾌﾟﾚｾﾞﾝｽEB".Equals(rPr.RunFonts.EastAsia.Value) Then
            Return False
        End If
        '文字の色: 7030A0
        If Not "7030A0".Equals(rPr.Color.Val.Value) Then
            Return False
        End If

        'フォント サイズ
        If Not "22".Equals(rPr.FontSize.Val.Value) Then
            'rPr.sz = 22
            Return False
        End If
        '複雑な書式用のフォント サイズ
        If Not "24".Equals(rPr.FontSizeComplexScript.Val.Value) Then
            'rPr.szCs = 24
            Return False
        End If

        'ほかの段落スタイルは変更されていない
        If WorkDocument.GetStyleByName(BaseStyleName).StyleParagraphProperties.SpacingBetweenLines IsNot Nothing Then
            ' Any SpacingBetweenLines on List Paragraph counts as a change to the base style, even
            ' if its values match the defaults.
            Return False
        End If
        ' A style with this other name must not exist in the work document at all.
        If WorkDocument.GetStyleByName("蛍光色の傍点") IsNot Nothing Then
            Return False
        End If

        Return True
    End Function

End Class
