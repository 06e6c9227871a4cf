' Verifies a footnote. It finds the run whose first Text ends with "採択された「世界遺産条約" and expects the
' very next run in document order to hold a footnote reference. It then loads that footnote by id
' from the footnotes part. The footnote must contain exactly one run style and exactly the
' official-name text, and that text must no longer be found as a body paragraph.
' GetFootnoteDocumentWideProperties and GetNumFormat read footnote settings but are not called by
' VerifyInner.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier6_16_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' 文書を検証します。
    ''' </summary>
    ''' <returns>検証の結果。</returns>
    Protected Overrides Function VerifyInner() As Boolean


        'ユーザーが編集した文書から"採択された「世界遺産条約」の段落を抽出する
        Dim runList As IEnumerable(Of Run) = WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Run)()
        ' Only each run's first Text element is examined, and EndsWith requires the phrase to
        ' close that text; the first matching run in document order is used.
        Dim textAccepted As Run = runList.Where(Function(r As Run) (r.Elements(Of Text)(
        ).FirstOrDefault() IsNot Nothing AndAlso r.Elements(Of Text)().FirstOrDefault().Text.EndsWith("採択された「世界遺産条約"))).FirstOrDefault()
        If (textAccepted Is Nothing) Then
            Return False
        End If

        '対象の文字列の位置を取得する
        Dim idxTextAccepted As Integer = runList.IndexOf(textAccepted)
        ' Ensures a following run exists; for example, with 10 runs and the match at index 9, 9 <
        ' 10 holds and the check fails.
        If ((runList.Count() - 1) < (idxTextAccepted + 1)) Then
            '次のオブジェクトが存在しないときは、注釈番号が設定されていないため、不正解とする
            Return False
        End If
        ' The footnote reference must be in the run directly after the matched run; a reference
        ' separated by another run is not found here.
        Dim footnoteRef As FootnoteReference = runList(idxTextAccepted + 1).Elements(Of FootnoteReference)(
        ).FirstOrDefault()
        '注釈番号を取得する
        Dim footnoteIdNum As Long = footnoteRef.Id.Value
        '注釈データを取得する
        Dim fn As Footnote = GetFootnote(WorkDocument, CInt(footnoteIdNum))
        ' A missing footnotes part or an unknown id fails. The following checks need the whole
        ' footnote to contain one RunStyle and its concatenated InnerText to equal the official
        ' name with no other characters.
        If (fn Is Nothing) Then
            Return False
        End If

        '属するスタイル数が1つであることを確認する
        If (fn.Descendants(Of RunStyle)().Count() <> 1) Then
            Return False
        End If
        '内容が正しいことを確認する
        If ("正式名「世界の文化遺産及び自然遺産の保護に関する条約」" <> fn.InnerText) Then
            Return False
        End If
        '本文中の「正式名「世界の文化遺産及び自然遺産の保護に関する条約」」の文字列が削除されていることを確認する。
        If (WorkDocument.GetParagraph("正式名「世界の文化遺産及び自然遺産の保護に関する条約」", True, True, True) IsNot Nothing) Then
            ' A non-Nothing result means the official-name text still appears in the body, so it
            ' was not removed after being placed in the footnote.
            Return False
        End If


        Return True

    End Function


    ''' <summary>
    ''' 注釈データを取得します。
    ''' </summary>
    ''' <param name="document">文書オブジェクト</param>
    ''' <param name="id">取得する注釈のID</param>
    ''' <returns>注釈データ</returns>
    Protected Function GetFootnote(ByVal document As WordprocessingDocument, ByVal id As Integer) As Footnote
        ' Each missing layer (part, then root element) returns Nothing, so callers need only one
        ' null check.
        Dim footnotePart As Packaging.FootnotesPart = document.Document.MainDocumentPart.FootnotesPart
        If (footnotePart Is Nothing) Then
            Return Nothing
        End If
        Dim footnotes As Footnotes = footnotePart.Footnotes
        If (footnotes Is Nothing) Then
            Return Nothing
        End If
        ' Returns the first footnote whose id equals the argument, or Nothing when none matches.
        Return footnotes.Elements(Of Footnote)().Where(Function(e) e.Id.Value = id).FirstOrDefault()
    End Function


    ''' <summary>
    ''' 注釈の設定を取得します。
    ''' </summary>
    ''' <param name="document">文書オブジェクト</param>
    ''' <returns>注釈の設定、取得できない場合はNothing</returns>
    Protected Function GetFootnoteDocumentWideProperties(ByVal document As WordprocessingDocument) As FootnoteDocumentWideProperties
        ' Reads the document-wide footnote settings from the settings part, returning Nothing as
        ' soon as any layer is absent.
        Dim part As Packaging.DocumentSettingsPart = document.Document.MainDocumentPart.DocumentSettingsPart
        If (part Is Nothing) Then
            Return Nothing
        End If
        Dim settings As Settings = part.Settings
        If (settings Is Nothing) Then
            Return Nothing
        End If
        Return settings.Elements(Of FootnoteDocumentWideProperties)().FirstOrDefault()
    End Function
    ''' <summary>
    ''' 注釈の設定から注釈で使用される番号の種類を返します。
    ''' </summary>
    ''' <param name="properties">注釈の設定</param>
    ''' <returns>注釈で使用される番号の種類</returns>
    Protected Function GetNumFormat(ByVal properties As FootnoteDocumentWideProperties) As NumberingFormat
        ' Passing Nothing through lets this be chained directly after
        ' GetFootnoteDocumentWideProperties.
        If (properties Is Nothing) Then
            Return Nothing
        End If
        Return properties.NumberingFormat
    End Function

End Class
