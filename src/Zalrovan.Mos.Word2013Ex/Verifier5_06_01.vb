' Checks that the footnote text and 強調文字間 styles were updated to match the answer document, and
' that direct formatting was cleared from two other styles. VerifyInner runs IsSameStyle1 and
' IsSameStyle2. Each fetches a style by name from both documents and compares selected properties,
' stopping at the first difference. It then requires that Normal and ヘッダー (文字) in the work
' document carry no StyleRunProperties; the answer document is not consulted for those two.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' ⑥〔脚注文章〕〔強調文字間〕スタイルを更新する
''' </summary>
Public Class Verifier5_06_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If Not IsSameStyle1() Then
            Return False
        End If

        If Not IsSameStyle2() Then
            Return False
        End If

        'その他のスタイルの直接書式を解除について

        '標準
        If Me.WorkDocument.GetStyleByName("Normal").StyleRunProperties IsNot Nothing Then
            ' Any run properties on Normal, even an empty element, count as leftover direct
            ' formatting.
            Return False
        End If

        'ヘッダー (文字)
        If Me.WorkDocument.GetStyleByName("ヘッダー (文字)").StyleRunProperties IsNot Nothing Then
            ' Same presence test as for Normal, applied to the ヘッダー (文字) style.
            Return False
        End If

        Return True

    End Function

    Private Function IsSameStyle1() As Boolean
        ' Both documents must define footnote text with paragraph and run property branches, since
        ' each comparison below reads into them.
        Dim workStyle As Wordprocessing.Style = Me.WorkDocument.GetStyleByName("footnote text")
        Dim answerStyle As Wordprocessing.Style = Me.AnswerDocument.GetStyleByName("footnote text")

        If Not IsSameVal_OpenXmlLeafElement(workStyle.BasedOn, answerStyle.BasedOn) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.PrimaryStyle, answerStyle.PrimaryStyle) Then
            Return False
        End If
        ' SnapToGrid and Justification come from the paragraph branch. Spacing, FontSize and
        ' FontSizeComplexScript come from the run branch, so both Latin and complex-script sizes
        ' must match.
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleParagraphProperties.SnapToGrid, answerStyle.StyleParagraphProperties.SnapToGrid) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleParagraphProperties.Justification, answerStyle.StyleParagraphProperties.Justification) Then
            Return False
        End If
        ' Run Spacing is character spacing in twentieths of a point, not paragraph spacing.
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleRunProperties.Spacing, answerStyle.StyleRunProperties.Spacing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleRunProperties.FontSize, answerStyle.StyleRunProperties.FontSize) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleRunProperties.FontSizeComplexScript, answerStyle.StyleRunProperties.FontSizeComplexScript) Then
            Return False
        End If

        Return True

    End Function

    Private Function IsSameStyle2() As Boolean
        Dim workStyle As Wordprocessing.Style = Me.WorkDocument.GetStyleByName("強調文字間")
        Dim answerStyle As Wordprocessing.Style = Me.AnswerDocument.GetStyleByName("強調文字間")

        If Not IsSameVal_OpenXmlLeafElement(workStyle.BasedOn, answerStyle.BasedOn) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.PrimaryStyle, answerStyle.PrimaryStyle) Then
            Return False
        End If
        ' SpacingBetweenLines After and Before are compared as attributes in twentieths of a
        ' point; line spacing itself is not checked.
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleParagraphProperties.SpacingBetweenLines.After, answerStyle.StyleParagraphProperties.SpacingBetweenLines.After) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workStyle.StyleParagraphProperties.SpacingBetweenLines.Before, answerStyle.StyleParagraphProperties.SpacingBetweenLines.Before) Then
            Return False
        End If
        ' This style compares Bold but not FontSize; only its complex-script size is checked.
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleRunProperties.Bold, answerStyle.StyleRunProperties.Bold) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleRunProperties.Spacing, answerStyle.StyleRunProperties.Spacing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlLeafElement(workStyle.StyleRunProperties.FontSizeComplexScript, answerStyle.StyleRunProperties.FontSizeComplexScript) Then
            Return False
        End If

        Return True

    End Function

End Class
