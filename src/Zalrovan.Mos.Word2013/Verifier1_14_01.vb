' Checks that an endnote was inserted after a specific run and formatted as expected. VerifyInner
' finds the first run whose first text element ends with the target phrase and treats the run
' right after it, in document order, as the one holding the endnote reference. GetEndNote then
' fetches the endnote with that reference's id from the endnotes part. The endnote must contain
' exactly one run style and match the expected text, and GetEndnoteDocumentWideProperties with
' GetNumFormat must yield an upper-letter numbering format from the document settings. Any missing
' part or mismatch returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_14_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim runs = WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Run)()
        Dim targetRun As Run = runs.Where(Function(r)
                                              ' Only the first text element of each run is tested,
                                              ' so a phrase split across text elements or runs is
                                              ' not found.
                                              Return r.Elements(Of Wordprocessing.Text).FirstOrDefault IsNot Nothing AndAlso r.Elements(Of Wordprocessing.Text).FirstOrDefault.Text.EndsWith("香辛料")
                                          End Function).FirstOrDefault
        If targetRun Is Nothing Then Return False
        Dim index = runs.IndexOf(targetRun)
        ' Guards the next-run lookup: with 5 runs and the match at index 4, index + 1 is 5, past
        ' the last index 4, so the method returns False.
        If runs.Count - 1 < index + 1 Then Return False
        Dim endnotePartRun = runs(index + 1)

        Dim noteReference = endnotePartRun.Elements(Of EndnoteReference).FirstOrDefault
        Dim endnoteId = noteReference.Id.Value

        Dim note = GetEndNote(WorkDocument, endnoteId)

        If note Is Nothing Then Return False
        If note.Descendants(Of RunStyle).Count <> 1 Then Return False
        ' The comparison is exact, leading space included, so text with different spacing fails.
        If note.InnerText <> " 塩、こしょうなど" Then Return False
        Dim properties = GetEndnoteDocumentWideProperties(WorkDocument)
        Dim numberFormat = GetNumFormat(properties)

        ' The null checks come first and are joined by OrElse, so Val.Value is read only when both
        ' the format and its value exist.
        If numberFormat Is Nothing OrElse numberFormat.Val Is Nothing OrElse NumberFormatValues.UpperLetter <> numberFormat.Val.Value Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing when the endnotes part or its root element is absent, or when no endnote
    ''' carries the id.
    ''' </summary>
    Protected Function GetEndNote(document As Zalrovan.Mos.Core.WordprocessingDocument, id As Integer) As Wordprocessing.Endnote
        Dim notesPart = document.Document.MainDocumentPart.EndnotesPart
        If notesPart Is Nothing Then Return Nothing
        Dim notes = notesPart.Endnotes
        If notes Is Nothing Then Return Nothing
        Return notes.Elements(Of Wordprocessing.Endnote) _
                         .Where(Function(e) e.Id.Value = id) _
                         .FirstOrDefault()
    End Function

    Protected Function GetEndnoteDocumentWideProperties(document As Zalrovan.Mos.Core.WordprocessingDocument) As EndnoteDocumentWideProperties
        Dim settingsPart = document.Document.MainDocumentPart.DocumentSettingsPart
        If settingsPart Is Nothing Then Return Nothing
        Dim docSettings = settingsPart.Settings
        If docSettings Is Nothing Then Return Nothing
        ' Only the first endnote properties element directly under the settings root is
        ' considered.
        Return docSettings.Elements(Of EndnoteDocumentWideProperties)().FirstOrDefault()
    End Function

    Protected Function GetNumFormat(properties As EndnoteDocumentWideProperties) As NumberingFormat
        If properties Is Nothing Then Return Nothing
        Return properties.NumberingFormat
    End Function

End Class
