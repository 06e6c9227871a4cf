' Checks a footnote added after the text "防災用品セット" in the main document. The run right after that
' text must hold a footnote reference, and the last section must place footnotes at the page
' bottom. The referenced footnote must contain exactly one run style and the exact text "
' 明細は別紙を参照してください". The document-wide footnote numbering in settings must be upper Roman. Three
' helpers fetch the footnote, the settings-level footnote properties and their numbering format,
' and each yields Nothing when a part is absent.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier3_12_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean
        'main文書から「防災用品セット」文字列で検索して　元の文言の取得
        Dim allRuns As IEnumerable(Of Run) =
            WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Run)()
        ' Only each run's first Text is tested, and EndsWith lets other text come before the
        ' phrase in the same run.
        Dim mainRun As Run =
            allRuns _
                .Where(Function(r) r.Elements(Of Text).FirstOrDefault() IsNot Nothing AndAlso
                                   r.Elements(Of Text).FirstOrDefault().Text.EndsWith("防災用品セット")).FirstOrDefault()
        If mainRun Is Nothing Then
            Return False
        End If

        'メインランの次の脚注参照を検索する
        Dim mainRunIndex As Integer = allRuns.IndexOf(mainRun)

        ' There must be a run after the match. For example, with 5 runs and a match at index 4,
        ' index 5 does not exist, so this returns False.
        If allRuns.Count - 1 < mainRunIndex + 1 Then
            Return False
        End If
        ' The body's last direct SectionProperties child describes the final section, and only its
        ' footnote position is checked.
        Dim sectionProp As SectionProperties = WorkDocument.Body.Elements(Of SectionProperties)().LastOrDefault()
        If sectionProp Is Nothing Then
            Return False
        End If
        Dim footnotePr As FootnoteProperties = sectionProp.Elements(Of FootnoteProperties).FirstOrDefault
        If footnotePr Is Nothing Then
            Return False
        End If
        If footnotePr.FootnotePosition Is Nothing Then
            Return False
        End If
        If Not footnotePr.FootnotePosition.Val.Value = FootnotePositionValues.PageBottom Then
            Return False
        End If

        ' The next run is taken in the document-wide Descendants order, so it may sit in the
        ' following paragraph rather than beside the phrase.
        Dim footNoteRef As Run = allRuns(mainRunIndex + 1)
        Dim footNoteRefVal As FootnoteReference = footNoteRef.Elements(Of FootnoteReference).FirstOrDefault

        Dim footNoteId As Long = footNoteRefVal.Id.Value
        Dim footNote As Footnote = GetFootNote(WorkDocument, footNoteId)
        If footNote Is Nothing Then
            Return False
        End If

        ' Exactly one run style must appear anywhere in the footnote; none or two both fail.
        If Not 1 = footNote.Descendants(Of RunStyle)().Count Then
            Return False
        End If

        ' The whole footnote text must match exactly, leading space included, so any extra text in
        ' the footnote fails.
        If Not " 明細は別紙を参照してください" = footNote.InnerText Then
            Return False
        End If

        ' Numbering is read from the settings part's footnote properties, not from the section's
        ' footnote properties checked above.
        Dim numberingFormat As NumberingFormat = GetNumFormat(GetFootnoteDocumentWideProperties(WorkDocument))
        If numberingFormat Is Nothing Then
            Return False
        End If
        If numberingFormat.Val Is Nothing Then
            Return False
        End If
        Return NumberFormatValues.UpperRoman.Equals(numberingFormat.Val.Value)
    End Function

    Protected Function GetFootNote(document As WordprocessingDocument, id As Integer) As Footnote
        ' The null-conditional chain returns Nothing when the footnotes part or its root is
        ' absent, and the caller treats that as failure.
        Return document.Document.MainDocumentPart.FootnotesPart?.
                   Footnotes?.
                   Elements(Of Footnote)().
                   Where(Function(e) e.Id.Value = id).
                   FirstOrDefault()
    End Function

    Protected Function GetFootnoteDocumentWideProperties(document As WordprocessingDocument) As FootnoteDocumentWideProperties
        Return document.Document.MainDocumentPart.DocumentSettingsPart?.
                    Settings?.
                    Elements(Of FootnoteDocumentWideProperties)().FirstOrDefault()
    End Function


    ''' <summary>
    ''' Passing on Nothing lets GetFootnoteDocumentWideProperties feed straight in when settings are
    ''' missing.
    ''' </summary>
    Protected Function GetNumFormat(properties As FootnoteDocumentWideProperties) As NumberingFormat
        If properties Is Nothing Then
            Return Nothing
        Else
            Return properties.NumberingFormat
        End If
    End Function
End Class
