' Compares the theme applied to the working document with the answer's theme by name only: the
' font scheme name and then the color scheme name must both match. The fonts and colors inside the
' schemes are not compared.
Imports Zalrovan.Mos.[Core]
Imports DocML = DocumentFormat.OpenXml.Drawing

''' <summary>
''' ドキュメントに対して適用されているテーマを確認する
''' </summary>
''' <remarks>
''' 〈文書テーマ〉ギャラリー－[1]から[6]選択
''' </remarks>
Public Class Verifier7_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' [Document]→
        ' ノード[Theme]→
        ' 子要素[ThemeElements]
        Dim themeWork As DocML.Theme = WorkDocument.Document.MainDocumentPart.ThemePart.Theme
        ' A working document without a theme or theme elements fails rather than being compared.
        If themeWork Is Nothing Then
            Return False
        End If
        Dim themeElementsWork As DocML.ThemeElements = themeWork.ThemeElements
        If themeElementsWork Is Nothing Then
            Return False
        End If

        ' The answer theme is read without null checks, so the answer file must carry a theme part
        ' with theme elements.
        Dim themeAns As DocML.Theme = AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
        Dim themeElementsAns As DocML.ThemeElements = themeAns.ThemeElements

        ' ★子要素[FontScheme]の属性"name"を確認する（[ThemeElements]→[FontScheme] 属性"name"）
        ' 〈備考〉[ThemeElements]→[FontScheme]は必須要素である
        If Not IsSameVal_OpenXmlSimpleType(themeElementsWork.FontScheme.Name, themeElementsAns.FontScheme.Name) Then
            Return False
        End If

        ' 子要素[ColorScheme]の属性"name"を確認する（[ThemeElements]→[ColorScheme] 属性"name"）
        ' 〈備考〉[ThemeElements]→[ColorScheme]は必須要素である
        If Not IsSameVal_OpenXmlSimpleType(themeElementsWork.ColorScheme.Name, themeElementsAns.ColorScheme.Name) Then
            Return False
        End If

        Return True

    End Function

End Class
