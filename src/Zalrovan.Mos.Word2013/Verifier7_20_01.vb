' Checks that the run right after the run ending in a fixed text carries a footnote reference. The
' referenced footnote must have exactly one run style and the expected text. GetFootnote resolves
' the reference Id against the footnotes part.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier7_20_01
  Inherits AbstractWordprocessingDocumentVerifier
  Protected Overrides Function VerifyInner() As Boolean
    Dim workTextRuns As IEnumerable(Of Run) = WorkDocument.Document.MainDocumentPart.
                                              RootElement.Descendants(Of Run)
    Dim workTextRun As Run = workTextRuns.Where(
      Function(r) r.Elements(Of Text).FirstOrDefault IsNot Nothing AndAlso
        r.Elements(Of Text).FirstOrDefault.Text.EndsWith("はさみ、メジャー")).FirstOrDefault
    If workTextRun Is Nothing Then Return False
    ' IndexOf gives the run's position in document order, so index + 1 is the run directly after
    ' it.
    Dim index As Integer = workTextRuns.IndexOf(workTextRun)
    ' Fails when the text run is the last run; for example, with 10 runs and index 9, 9 < 10
    ' returns False.
    If workTextRuns.Count - 1 < index + 1 Then
      Return False
    End If
    Dim workLinkTextRun As Run = workTextRuns(index + 1)

    '「はさみ、メジャー」の後の段落に脚注が入力されている  
    Dim workFootnoteReference As FootnoteReference =
      workLinkTextRun.Elements(Of FootnoteReference).FirstOrDefault
    If workFootnoteReference Is Nothing Then Return False
    ' The reference Id is read as Long and narrowed to Integer for the lookup.
    Dim idValue As Long = workFootnoteReference.Id
    Dim workFootnote As Footnote = GetFootnote(WorkDocument, CInt(idValue))
    If workFootnote Is Nothing Then Return False

    '脚注のフォントスタイル=＜見たまま一致＞
    If workFootnote.Descendants(Of RunStyle).Count <> 1 Then
      Return False
    End If

    ' 脚注のテキスト＝「寸法を測るのに使用します」（先頭行ｲﾝﾃﾞﾝﾄの差異を無視）
    If workFootnote.InnerText.Trim <> "寸法を測るのに使用します" Then
      Return False
    End If

    Return True
  End Function

  Protected Function GetFootnote(ByVal document As Core.WordprocessingDocument, ByVal id As Integer) As Footnote
    Dim footnotesPart As FootnotesPart = document.Document.MainDocumentPart.FootnotesPart
    If footnotesPart Is Nothing Then
      Return Nothing
    End If
    Dim footnots As Footnotes = footnotesPart.Footnotes
    If footnots Is Nothing Then
      Return Nothing
    End If
    ' Returns the first footnote whose Id equals id, or Nothing when the footnotes part or its
    ' root is absent.
    Return footnots.Elements(Of Footnote).Where(Function(e) e.Id.Value = id).FirstOrDefault
  End Function

  Protected Function GetFootnoteDocumentWideProperties(
      ByVal document As Core.WordprocessingDocument) As FootnoteDocumentWideProperties
    Dim documentSettingsPart As DocumentSettingsPart = document.Document.MainDocumentPart.DocumentSettingsPart
    If documentSettingsPart Is Nothing Then
      Return Nothing
    End If
    Dim settings As Settings = documentSettingsPart.Settings
    If settings Is Nothing Then
      Return Nothing
    End If
    ' Returns Nothing when the settings part or its root element is missing.
    Return settings.Elements(Of FootnoteDocumentWideProperties).FirstOrDefault
  End Function

  Protected Function GetNumFormat(ByVal properties As FootnoteDocumentWideProperties) As NumberingFormat
    If properties Is Nothing Then
      Return Nothing
    End If
    Return properties.NumberingFormat
  End Function

End Class
