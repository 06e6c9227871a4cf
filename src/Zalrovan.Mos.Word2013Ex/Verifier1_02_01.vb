' Checks that the theme font scheme of the work document matches that of the answer document. It
' compares the scheme name, then the Latin and East Asian typefaces of the major font, then those
' of the minor font, and returns False at the first difference. Missing work-side elements count
' as a mismatch. Answer-side elements are used without null checks.
Imports Zalrovan.Mos.Core.OpenXmlApi
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier1_02_01.vb
''' </summary>
''' <remarks></remarks>
Public Class Verifier1_02_01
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
            Dim workTheme As DocumentFormat.OpenXml.Drawing.Theme = Me.WorkDocument.Document.MainDocumentPart.ThemePart.Theme
            If workTheme Is Nothing Then
                Return False
            End If

            Dim workThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = workTheme.ThemeElements
            If workThemeElements Is Nothing Then
                Return False
            End If

            Dim answerTheme As DocumentFormat.OpenXml.Drawing.Theme = Me.AnswerDocument.Document.MainDocumentPart.ThemePart.Theme
            Dim answerThemeElements As DocumentFormat.OpenXml.Drawing.ThemeElements = answerTheme.ThemeElements

            ' Both font schemes are read from the theme elements, which must exist on the answer
            ' side.
            Dim workFontScheme As DocumentFormat.OpenXml.Drawing.FontScheme = workThemeElements.FontScheme
            Dim answerFontScheme As DocumentFormat.OpenXml.Drawing.FontScheme = answerThemeElements.FontScheme

            ' The scheme name is compared before any typeface.
            If Not Me.IsSameVal_OpenXmlSimpleType(workFontScheme.Name, answerFontScheme.Name) Then
                Return False
            End If

            Dim workMajorFont As DocumentFormat.OpenXml.Drawing.MajorFont = workFontScheme.MajorFont
            Dim answerMajorFont As DocumentFormat.OpenXml.Drawing.MajorFont = answerFontScheme.MajorFont

            ' Only the work major font is null-checked; the answer is assumed to define one.
            If workMajorFont Is Nothing Then
                Return False
            End If

            ' Typefaces are compared as values with IsSameValue rather than the simple-type helper
            ' used for the name.
            If Not Me.IsSameValue(workMajorFont.LatinFont.Typeface, answerMajorFont.LatinFont.Typeface) Then
                Return False
            End If

            ' The East Asian typeface is checked separately, so a matching Latin font alone is not
            ' enough.
            If Not Me.IsSameValue(workMajorFont.EastAsianFont.Typeface, answerMajorFont.EastAsianFont.Typeface) Then
                Return False
            End If

            Dim workMinorFont As DocumentFormat.OpenXml.Drawing.MinorFont = workFontScheme.MinorFont
            Dim answerMinorFont As DocumentFormat.OpenXml.Drawing.MinorFont = answerFontScheme.MinorFont

            ' The minor font is checked with the same null test and the same two typefaces as the
            ' major font.
            If workMinorFont Is Nothing Then
                Return False
            End If

            If Not Me.IsSameValue(workMinorFont.LatinFont.Typeface, answerMinorFont.LatinFont.Typeface) Then
                Return False
            End If

            If Not Me.IsSameValue(workMinorFont.EastAsianFont.Typeface, answerMinorFont.EastAsianFont.Typeface) Then
                Return False
            End If

            ' This is reached only when the name and all four typefaces match.
            Return True
        End Function

#End Region

End Class
