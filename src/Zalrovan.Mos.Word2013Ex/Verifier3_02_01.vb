' Compares the work document's theme font scheme with the answer document's. It checks the scheme
' name, then the Latin and East Asian typefaces of the major (heading) and minor (body) fonts, and
' returns False at the first mismatch. It follows the same work-versus-answer pattern as the theme
' colour check.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Core

''' <summary>
''' 3-02-01 ユーザー設定のテーマフォント（HG正楷書体-PRO+BIZ UDゴシック）を適用
''' </summary>
''' <remarks></remarks>
Public Class Verifier3_02_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean


        ' Only the work theme and its elements are null-checked; the answer side is expected to be
        ' complete.
        Dim workTheme As Theme = MyBase.WorkDocument.Document.MainDocumentPart.ThemePart.Theme
        If workTheme Is Nothing Then
            Return False
        End If

        Dim workThemeElm As ThemeElements = workTheme.ThemeElements
        If workThemeElm Is Nothing Then
            Return False
        End If

        Dim ansTheme As Theme = MyBase.AnswerDocument.Document.MainDocumentPart.ThemePart.Theme

        Dim ansThemeElm As ThemeElements = ansTheme.ThemeElements

        Dim workThemeFont As FontScheme = workThemeElm.FontScheme
        Dim ansThemeFont As FontScheme = ansThemeElm.FontScheme

        '■フォント
        If Me.IsSameVal_OpenXmlSimpleType(workThemeFont.Name, ansThemeFont.Name) = False Then
            Return False
        End If

        ' 見出しのテーマフォント
        Dim wMajors As MajorFont = workThemeFont.MajorFont
        ' Only the work MajorFont is null-checked; LatinFont and EastAsianFont must exist on both
        ' sides, and typefaces are compared with IsSameValue instead of the simple-type helper.
        Dim aMajors As MajorFont = ansThemeFont.MajorFont
        If wMajors Is Nothing Then
            Return False
        End If
        ' 見出し　英数字
        If Me.IsSameValue(wMajors.LatinFont.Typeface, aMajors.LatinFont.Typeface) = False Then
            Return False
        End If
        ' 見出し　日本語
        If Me.IsSameValue(wMajors.EastAsianFont.Typeface, aMajors.EastAsianFont.Typeface) = False Then
            Return False
        End If

        ' 本文のテーマフォント
        Dim wMinors As MinorFont = workThemeFont.MinorFont
        ' Same rule for the body fonts: both MinorFont entries need Latin and East Asian children.
        Dim aMinors As MinorFont = ansThemeFont.MinorFont
        If wMinors Is Nothing Then
            Return False
        End If
        ' 本文　英数字
        If Me.IsSameValue(wMinors.LatinFont.Typeface, aMinors.LatinFont.Typeface) = False Then
            Return False
        End If
        ' 本文　日本語
        If Me.IsSameValue(wMinors.EastAsianFont.Typeface, aMinors.EastAsianFont.Typeface) = False Then
            Return False
        End If

        ' Passes only when the scheme name and all four typefaces match.
        Return True


    End Function

End Class
