' Checks that the first run of the paragraph containing MeanText in the work document carries the
' same font settings as the first run of the matching answer paragraph. The work paragraph, its
' first run and that run's properties must all exist, or the result is False. Fonts, the three
' theme font slots, the font hint, both font sizes and underline are then compared one by one, and
' the first difference returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

'''<summary>
'''3-30_作業_フォントを設定する
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_30_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanText As String = "件名：防災用品"

    Protected Overrides Function VerifyInner() As Boolean
        Dim wPara As Paragraph

        wPara = Me.WorkDocument.GetParagraph(MeanText, False, False, True)
        If wPara Is Nothing Then
            Return False
        End If
        Dim aPara As Paragraph = Me.AnswerDocument.GetParagraph(MeanText, False, False, True)

        Dim wRun As Run
        Dim aRun As Run
        ' Only the first direct-child run is compared, so text split into several differently
        ' formatted runs is judged by its first piece alone.
        wRun = wPara.Elements(Of Run).FirstOrDefault()
        If wRun Is Nothing Then
            Return False
        End If
        aRun = aPara.Elements(Of Run).FirstOrDefault()

        Dim wRunProp As RunProperties = wRun.RunProperties
        If wRunProp Is Nothing Then
            Return False
        End If


        Dim aRunProp As RunProperties = aRun.RunProperties


        If Not Me.IsSameVal_OpenXmlLeafElement(Of RunFonts)(wRunProp.RunFonts, aRunProp.RunFonts) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(wRunProp.RunFonts.AsciiTheme, aRunProp.RunFonts.AsciiTheme) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(wRunProp.RunFonts.EastAsiaTheme, aRunProp.RunFonts.EastAsiaTheme) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ThemeFontValues))(wRunProp.RunFonts.HighAnsiTheme, aRunProp.RunFonts.HighAnsiTheme) Then
            Return False
        End If
        ' Unlike the bookmark check, the font hint must also match here.
        If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of FontTypeHintValues))(wRunProp.RunFonts.Hint, aRunProp.RunFonts.Hint) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(wRunProp.FontSize, aRunProp.FontSize) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSizeComplexScript)(wRunProp.FontSizeComplexScript, aRunProp.FontSizeComplexScript) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlLeafElement(Of Underline)(wRunProp.Underline, aRunProp.Underline) Then
            Return False
        End If

        Return True


    End Function
End Class
