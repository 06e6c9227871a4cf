' Checks that the theme color scheme of the work document matches that of the answer document. It
' compares the scheme name and then the twelve color slots in a fixed order: six accents, two
' dark, two light, hyperlink and followed hyperlink. It returns False at the first difference. The
' comparisons are done by the base class's IsSameVal helpers. Only the work side is tested for a
' missing theme; the answer document is assumed to carry one.
Imports Zalrovan.Mos.Core.OpenXmlApi
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier1_01_01.vb
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_01_01
    Inherits AbstractWordprocessingDocumentVerifier


#Region "メソッド"

        ''' <summary>
        ''' 検証
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' true:一致、false:不一致 を返すこと。
        ''' </remarks>
        Protected Overrides Function VerifyInner() As Boolean

            ' A work theme part without a Theme element, or a theme without theme elements, counts
            ' as a mismatch rather than an error.
            Dim workTheme As DocumentFormat.OpenXml.Drawing.Theme = Me.WorkDocument.Document.MainDocumentPart.ThemePart.Theme
            If workTheme Is Nothing Then
                Return False
            End If

            Dim workThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = workTheme.ThemeElements
            If workThemeElements Is Nothing Then
                Return False
            End If

            ' The answer document is not null-checked, so it must contain a complete theme.
            Dim answerTheme As DocumentFormat.OpenXml.Drawing.Theme = Me.AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
            Dim answerThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = answerTheme.ThemeElements

            Dim workColorScheme As DocumentFormat.OpenXml.Drawing.ColorScheme = workThemeElements.ColorScheme
            Dim answerColorScheme As DocumentFormat.OpenXml.Drawing.ColorScheme = answerThemeElements.ColorScheme

            ' The scheme name is compared first, so a renamed scheme fails before any color is
            ' examined.
            If Not Me.IsSameVal_OpenXmlSimpleType(workColorScheme.Name, answerColorScheme.Name) Then
                Return False
            End If

            ' Each slot is compared through the same generic helper, typed to that slot's element
            ' class.
            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Accent1Color)(workColorScheme.Accent1Color, answerColorScheme.Accent1Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Accent2Color)(workColorScheme.Accent2Color, answerColorScheme.Accent2Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Accent3Color)(workColorScheme.Accent3Color, answerColorScheme.Accent3Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Accent4Color)(workColorScheme.Accent4Color, answerColorScheme.Accent4Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Accent5Color)(workColorScheme.Accent5Color, answerColorScheme.Accent5Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Accent6Color)(workColorScheme.Accent6Color, answerColorScheme.Accent6Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Dark1Color)(workColorScheme.Dark1Color, answerColorScheme.Dark1Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Dark2Color)(workColorScheme.Dark2Color, answerColorScheme.Dark2Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Light1Color)(workColorScheme.Light1Color, answerColorScheme.Light1Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Light2Color)(workColorScheme.Light2Color, answerColorScheme.Light2Color) Then
                Return False
            End If

            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.Hyperlink)(workColorScheme.Hyperlink, answerColorScheme.Hyperlink) Then
                Return False
            End If

            ' Followed hyperlink is the last of the twelve slots.
            If Not Me.IsSameVal_Color2Type(Of DocumentFormat.OpenXml.Drawing.FollowedHyperlinkColor)(workColorScheme.FollowedHyperlinkColor, answerColorScheme.FollowedHyperlinkColor) Then
                Return False
            End If

            ' This is reached only when the name and all twelve slots match.
            Return True
        End Function

#End Region

End Class
