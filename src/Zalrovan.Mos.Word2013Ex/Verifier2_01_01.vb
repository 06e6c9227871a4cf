' Checks that the style set applied to the document produced specific values. It checks the
' document defaults and the "heading 2" and "heading 9" style definitions. Each value is compared
' as an exact string or enum, and any difference, an unwanted element or a missing required
' element returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>スタイル セットを利用して、既定のカスタム スタイルを設定できること。</summary>
Public Class Verifier2_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        'DocDefaults
        Dim workStyles As Styles = Me.WorkDocument.Document.MainDocumentPart.StyleDefinitionsPart.Styles
        Dim defaults As DocDefaults = workStyles.DocDefaults

        With defaults
            'RunPropertiesDefault
            With .RunPropertiesDefault
                With .RunPropertiesBaseStyle
                    If .Kern IsNot Nothing Then Return False
                    ' Sizes are in half-points, so "21" means a 10.5 pt default complex-script
                    ' size.
                    If Not "21".Equals(.FontSizeComplexScript.Val.Value) Then Return False
                End With
            End With
            'ParagraphPropertiesDefault 
            With .ParagraphPropertiesDefault
                With .ParagraphPropertiesBaseStyle
                    ' Spacing values are in twentieths of a point: "160" is 8 pt after each
                    ' paragraph. With the Auto rule, a line of "312" means 312/240 = 1.3 times
                    ' single spacing.
                    If Not "160".Equals(.SpacingBetweenLines.After.Value) Then Return False
                    If Not "312".Equals(.SpacingBetweenLines.Line.Value) Then Return False
                    If CInt(.SpacingBetweenLines.LineRule.Value) <> LineSpacingRuleValues.Auto Then Return False
                End With
            End With
        End With

        'Heading 2
        Dim heading2 As Style = Me.WorkDocument.GetStyleByName("heading 2")
        With heading2.StyleParagraphProperties
            ' KeepLines must be present and WidowControl absent. Before must be "120" (6 pt),
            ' after "0", line "240" (single spacing), and no justification.
            If .KeepLines Is Nothing Then Return False
            If .WidowControl IsNot Nothing Then Return False
            If Not "120".Equals(.SpacingBetweenLines.Before.Value) Then Return False
            If Not "0".Equals(.SpacingBetweenLines.After.Value) Then Return False
            If Not "240".Equals(.SpacingBetweenLines.Line.Value) Then Return False
            If CInt(.SpacingBetweenLines.LineRule.Value) <> LineSpacingRuleValues.Auto Then Return False
            If .Justification IsNot Nothing Then Return False
        End With
        With heading2.StyleRunProperties
            If .Kern IsNot Nothing Then Return False
            ' "36" half-points is 18 pt for both the regular and the complex-script size. Kern
            ' must be absent.
            If Not "36".Equals(.FontSize.Val.Value) Then Return False
            If Not "36".Equals(.FontSizeComplexScript.Val.Value) Then Return False
        End With

        'Heading 9
        Dim heading9 As Style = Me.WorkDocument.GetStyleByName("heading 9")
        With heading9.StyleParagraphProperties
            If .KeepLines Is Nothing Then Return False
            If .WidowControl IsNot Nothing Then Return False
            ' This uses the same paragraph rules as heading 2, except Before is "80", which is 4
            ' pt.
            If Not "80".Equals(.SpacingBetweenLines.Before.Value) Then Return False
            If Not "0".Equals(.SpacingBetweenLines.After.Value) Then Return False
            If Not "240".Equals(.SpacingBetweenLines.Line.Value) Then Return False
            If CInt(.SpacingBetweenLines.LineRule.Value) <> LineSpacingRuleValues.Auto Then Return False
            If .Justification IsNot Nothing Then Return False
        End With
        With heading9.StyleRunProperties
            ' Italic, complex-script italic and caps must all be present. Kern and a
            ' complex-script size must be absent.
            If .Italic Is Nothing Then Return False
            If .ItalicComplexScript Is Nothing Then Return False
            If .Caps Is Nothing Then Return False
            If .Kern IsNot Nothing Then Return False
            If .FontSizeComplexScript IsNot Nothing Then Return False
        End With

        Return True

    End Function

End Class
