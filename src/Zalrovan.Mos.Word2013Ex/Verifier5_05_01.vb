' Confirms that the heading 1 and heading 2 styles in the work document were reformatted to match
' the answer document, property by property. VerifyInner runs IsSameHeading1 and then
' IsSameHeading2, stopping at the first failure. Each helper looks up the style by name in both
' documents and compares one leaf element or attribute at a time, returning False as soon as a
' pair differs. Each style must exist in both documents and carry every property branch its helper
' reads.
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ⑤見出し1＞段落書式の重ね貼り付け
''' </summary>
Public Class Verifier5_05_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If Not IsSameHeading1() Then
            Return False
        End If

        If Not IsSameHeading2() Then
            Return False
        End If

        Return True

    End Function

    Private Function IsSameHeading1() As Boolean
        Dim workStyle As Wordprocessing.Style = Me.WorkDocument.GetStyleByName("heading 1")
        Dim answerStyle As Wordprocessing.Style = Me.AnswerDocument.GetStyleByName("heading 1")

        ' BasedOn is compared as a leaf element, so heading 1 must inherit from the same parent
        ' style as in the answer.
        If Not IsSameVal_OpenXmlLeafElement(workStyle.BasedOn, answerStyle.BasedOn) Then
            Return False
        End If
        ' For heading 1 only the numbering level is compared; heading 2 below also compares the
        ' numbering id.
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleParagraphProperties.NumberingProperties.NumberingLevelReference, answerStyle.StyleParagraphProperties.NumberingProperties.NumberingLevelReference) Then
            Return False
        End If
        ' BottomBorder is cast to BorderType to reach its attributes. This check and the five
        ' after it compare colour, space, size, theme colour, theme tint and border style in turn,
        ' so the whole bottom rule must match.
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Color, CType(answerStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Color) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Space, CType(answerStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Space) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Size, CType(answerStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Size) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).ThemeColor, CType(answerStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).ThemeColor) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).ThemeTint, CType(answerStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).ThemeTint) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Val, CType(answerStyle.StyleParagraphProperties.ParagraphBorders.BottomBorder, Wordprocessing.BorderType).Val) Then
            Return False
        End If

        ' Italic and font size are read through their base types OnOffType and HpsMeasureType and
        ' compared by Val only.
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleRunProperties.Italic, Wordprocessing.OnOffType).Val, CType(answerStyle.StyleRunProperties.Italic, Wordprocessing.OnOffType).Val) Then
            Return False
        End If

        ' HpsMeasureType values are in half-points, so a Val of 28 means a 14-point font.
        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleRunProperties.FontSize, Wordprocessing.HpsMeasureType).Val, CType(answerStyle.StyleRunProperties.FontSize, Wordprocessing.HpsMeasureType).Val) Then
            Return False
        End If

        Return True

    End Function

    Private Function IsSameHeading2() As Boolean
        Dim workStyle As Wordprocessing.Style = Me.WorkDocument.GetStyleByName("heading 2")
        Dim answerStyle As Wordprocessing.Style = Me.AnswerDocument.GetStyleByName("heading 2")

        ' Heading 2 compares both the numbering level and the numbering id, so it must be linked
        ' to the same list as in the answer.
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleParagraphProperties.NumberingProperties.NumberingLevelReference, answerStyle.StyleParagraphProperties.NumberingProperties.NumberingLevelReference) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleParagraphProperties.NumberingProperties.NumberingId, answerStyle.StyleParagraphProperties.NumberingProperties.NumberingId) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleRunProperties.RunFonts.Ascii, answerStyle.StyleRunProperties.RunFonts.Ascii) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleRunProperties.RunFonts.EastAsia, answerStyle.StyleRunProperties.RunFonts.EastAsia) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleRunProperties.RunFonts.HighAnsi, answerStyle.StyleRunProperties.RunFonts.HighAnsi) Then
            Return False
        End If
        ' ComplexScriptTheme is compared through .Value directly, so both styles need that
        ' attribute; the other font slots go through IsSameVal_OpenXmlSimpleType.
        If workStyle.StyleRunProperties.RunFonts.ComplexScriptTheme.Value <> answerStyle.StyleRunProperties.RunFonts.ComplexScriptTheme.Value Then
            Return False
        End If
        ' Here Italic is compared as a whole element, while heading 1 compares only its Val
        ' attribute.
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleRunProperties.Italic, answerStyle.StyleRunProperties.Italic) Then
            Return False
        End If
        ' The three colour checks cover theme colour, tint and the explicit hex value, so a colour
        ' taken from the theme palette must match on all three.
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleRunProperties.Color.ThemeColor, answerStyle.StyleRunProperties.Color.ThemeColor) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleRunProperties.Color.ThemeTint, answerStyle.StyleRunProperties.Color.ThemeTint) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleRunProperties.Color.Val, answerStyle.StyleRunProperties.Color.Val) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(CType(workStyle.StyleRunProperties.FontSize, Wordprocessing.HpsMeasureType).Val, CType(answerStyle.StyleRunProperties.FontSize, Wordprocessing.HpsMeasureType).Val) Then
            Return False
        End If

        Return True

    End Function

End Class
