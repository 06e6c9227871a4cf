' Compares the work document's theme colour scheme with the answer document's. It checks the
' scheme name first, then the twelve colour slots (six accents, two dark, two light, hyperlink,
' followed hyperlink) through IsSameVal_Color2Type. It returns False at the first mismatch. The
' accents are checked in the order 1, 4, 2, 3, 5, 6; the order only decides which mismatch is hit
' first, since every slot must match.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Core

''' <summary>
''' 3-01-01 ユーザー設定のテーマの色（明細+オフィス）を適用
''' </summary>
''' <remarks></remarks>
Public Class Verifier3_01_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' Theme and ThemeElements are null-checked on the work side only; the answer document is
        ' expected to carry a theme part with elements and a colour scheme.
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

        ' The name is compared before any colour, so a renamed scheme fails even when every colour
        ' matches.
        Dim workThemeColor As ColorScheme = workThemeElm.ColorScheme
        Dim ansThemeColor As ColorScheme = ansThemeElm.ColorScheme

        '■色
        If Me.IsSameVal_OpenXmlSimpleType(workThemeColor.Name, ansThemeColor.Name) = False Then
            Return False
        End If

        'アクセント1
        If Me.IsSameVal_Color2Type(Of Accent1Color)(workThemeColor.Accent1Color, ansThemeColor.Accent1Color) = False Then
            Return False
        End If

        'アクセント4
        If Me.IsSameVal_Color2Type(Of Accent4Color)(workThemeColor.Accent4Color, ansThemeColor.Accent4Color) = False Then
            Return False
        End If

        'アクセント2
        If Me.IsSameVal_Color2Type(Of Accent2Color)(workThemeColor.Accent2Color, ansThemeColor.Accent2Color) = False Then
            Return False
        End If

        'アクセント3
        If Me.IsSameVal_Color2Type(Of Accent3Color)(workThemeColor.Accent3Color, ansThemeColor.Accent3Color) = False Then
            Return False
        End If

        'アクセント5
        If Me.IsSameVal_Color2Type(Of Accent5Color)(workThemeColor.Accent5Color, ansThemeColor.Accent5Color) = False Then
            Return False
        End If

        'アクセント6
        If Me.IsSameVal_Color2Type(Of Accent6Color)(workThemeColor.Accent6Color, ansThemeColor.Accent6Color) = False Then
            Return False
        End If

        '文字1
        If Me.IsSameVal_Color2Type(Of Dark1Color)(workThemeColor.Dark1Color, ansThemeColor.Dark1Color) = False Then
            Return False
        End If

        '文字2
        If Me.IsSameVal_Color2Type(Of Dark2Color)(workThemeColor.Dark2Color, ansThemeColor.Dark2Color) = False Then
            Return False
        End If

        '背景1
        If Me.IsSameVal_Color2Type(Of Light1Color)(workThemeColor.Light1Color, ansThemeColor.Light1Color) = False Then
            Return False
        End If

        '背景2
        If Me.IsSameVal_Color2Type(Of Light2Color)(workThemeColor.Light2Color, ansThemeColor.Light2Color) = False Then
            Return False
        End If

        'hlink
        If Me.IsSameVal_Color2Type(Of Hyperlink)(workThemeColor.Hyperlink, ansThemeColor.Hyperlink) = False Then
            Return False
        End If

        'folHyperlink
        If Me.IsSameVal_Color2Type(Of FollowedHyperlinkColor)(workThemeColor.FollowedHyperlinkColor, ansThemeColor.FollowedHyperlinkColor) = False Then
            Return False
        End If

        ' Reached only when the scheme name and all twelve colour slots match.
        Return True

    End Function

End Class
