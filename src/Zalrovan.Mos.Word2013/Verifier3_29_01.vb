' Compares the text that follows the bookmark named BookMarkName, in the paragraph containing
' MeanText, between the work and answer documents. GetRunsAfterBookmark collects the runs after
' the bookmark start in each paragraph. VerifyInner checks each work run's formatting against the
' answer's first run, and GetTextAfterBookmark joins both run lists so the visible texts can be
' compared. A missing paragraph, a missing bookmark or a wrongly named bookmark in the work
' document fails.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

'''<summary>
'''3-29_作業_ブックマークを挿入する
'''</summary>
'''<remarks></remarks>
Public Class Verifier3_29_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanText As String = "御請求金額："
    Private Const BookMarkName As String = "請求金額"

    Protected Overrides Function VerifyInner() As Boolean

        Dim wPara As Paragraph = Me.WorkDocument.GetParagraph(MeanText, True, False, True)
        Dim aPara As Paragraph = Me.AnswerDocument.GetParagraph(MeanText, True, False, True)

        Dim wRuns As List(Of Run) = GetRunsAfterBookmark(wPara)
        If wRuns Is Nothing Then
            Return False
        End If

        Dim aRuns As List(Of Run) = GetRunsAfterBookmark(aPara)
        Dim aFirstRun As Run = aRuns.FirstOrDefault
        Dim aRunProp As RunProperties = aFirstRun.RunProperties

        ' Every work run is held to the first answer run's fonts, theme fonts, sizes and
        ' underline, so one differently formatted run fails; an empty run list skips this loop
        ' entirely.
        For Each wRun As Run In wRuns
            Dim wRunProp As RunProperties = wRun.RunProperties
            If wRunProp Is Nothing Then
                Return False
            End If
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
            If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(wRunProp.FontSize, aRunProp.FontSize) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlLeafElement(Of FontSizeComplexScript)(wRunProp.FontSizeComplexScript, aRunProp.FontSizeComplexScript) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlLeafElement(Of Underline)(wRunProp.Underline, aRunProp.Underline) Then
                Return False
            End If

        Next

        Dim wText As String = GetTextAfterBookmark(wRuns)
        Dim aText As String = GetTextAfterBookmark(aRuns)

        ' Ordinal, case-sensitive comparison of the concatenated run texts.
        If Not aText.Equals(wText) Then
            Return False
        End If

        Return True
    End Function

    Private Function GetRunsAfterBookmark(paragraph As Paragraph) As List(Of Run)
        If paragraph Is Nothing Then
            Return Nothing
        End If

        ' Only the first bookmark start that is a direct child of the paragraph is considered; if
        ' it has another name, Nothing is returned even when the right bookmark follows it.
        Dim bookmarkStart As BookmarkStart = paragraph.Elements(Of BookmarkStart).FirstOrDefault
        If bookmarkStart Is Nothing Then
            Return Nothing
        End If
        If Not String.Equals(BookMarkName, bookmarkStart.Name.InnerText) Then
            Return Nothing
        End If

        Dim ret As New List(Of Run)
        Dim bookmarkIndex As Integer = paragraph.IndexOf(bookmarkStart)

        ' Every run positioned after the bookmark start is kept, including runs after the bookmark
        ' end; children pPr(0), run(1), bookmarkStart(2), run(3), bookmarkEnd(4), run(5) yield
        ' runs 3 and 5.
        For Each r As Run In paragraph.Elements(Of Run)
            If bookmarkIndex < paragraph.IndexOf(r) Then
                ret.Add(r)
            End If
        Next

        Return ret

    End Function

    Private Function GetTextAfterBookmark(runs As List(Of Run)) As String
        ' Nothing or an empty list gives an empty string, so two empty run lists compare equal.
        If runs Is Nothing OrElse runs.Count = 0 Then
            Return String.Empty
        End If

        Dim sb As New System.Text.StringBuilder
        For Each r As Run In runs
            sb.Append(r.InnerText)
        Next


        Return sb.ToString

    End Function
End Class
