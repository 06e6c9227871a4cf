' Verifies an endnote placed right after a given phrase. It first finds the first run whose first
' text element ends with the phrase and treats the next run in document order as the one holding
' the endnote reference. Next, it loads that endnote from the endnotes part through GetEndNote and
' checks its run-style count, its exact text, and italic on its visible runs. Finally, it reads
' the last endnote properties in the body for the numbering format. It also checks the
' document-wide endnote position from settings, via GetEndnoteDocumentWideProperties, when that
' position is set, and requires full-width decimal numbering.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_32_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim runs = WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Run)()
        ' Only each run's first Text child is tested, so a phrase split across several runs or
        ' text elements is not found.
        Dim targetRun = runs.Where(Function(r) Not IsNothing(r.Elements(Of Text).FirstOrDefault) AndAlso r.Elements(Of Text).FirstOrDefault.Text.EndsWith("足の裏の複数の肉球")).FirstOrDefault()

        If IsNothing(targetRun) Then
            Return False
        End If

        ' The reference is expected in the very next run in descendant order; for example, a
        ' target at position 10 means run 11 is read.
        Dim numberOfNextRun = runs.IndexOf(targetRun) + 1
        ' 次のランが存在しない
        If runs.Count() - 1 < numberOfNextRun Then
            ' With 12 runs and the target at position 11, the next index is 12, which exceeds the
            ' last index 11, so the check fails.
            Return False
        End If

        ' 文末脚注参照のラン
        Dim nextRun = runs(numberOfNextRun)
        ' The endnote id comes from the first EndnoteReference child of that next run.
        Dim endNoteId = nextRun.Elements(Of EndnoteReference).FirstOrDefault.Id.Value

        ' Step１
        ' 文末脚注取得
        Dim targetEndnote As Endnote = Me.GetEndNote(WorkDocument, endNoteId)
        If IsNothing(targetEndnote) Then
            Return False
        End If

        ' 先頭にスペース以外含まれていないと検証
        If targetEndnote.Descendants(Of RunStyle)().Count() <> 1 Then
            Return False
        End If

        ' 注が正しいことを検証
        If targetEndnote.InnerText <> " 角質層。内部は脂肪でできている" Then
            ' InnerText joins all descendant text of the endnote, so the expected string,
            ' including its leading space, must match with no extra or missing characters.
            Return False
        End If

        ' 文末脚注テキストにスペース以外の文字がすべてイタリックであることの検証
        Dim targetEndnoteP As Paragraph = targetEndnote.Elements(Of Paragraph).FirstOrDefault()
        ' Runs whose text is empty or only whitespace, such as the reference-mark run and the
        ' leading space, are skipped; only the endnote's first paragraph is examined.
        For Each r In targetEndnoteP.Elements(Of Run).Where(Function(endnoteRun) Not String.IsNullOrWhiteSpace(endnoteRun.InnerText))
            If IsNothing(r.RunProperties) OrElse r.RunProperties.Elements(Of Italic)().Count() = 0 Then
                Return False
            End If
        Next

        ' Step2 書式
        ' 文末脚注記号位置属性取得
        Dim targetEndnoteProperties = WorkDocument.Body.Descendants(Of EndnoteProperties).LastOrDefault()
        ' LastOrDefault takes the final occurrence in body order, which is the one checked for a
        ' numbering format.
        If IsNothing(targetEndnoteProperties) Then
            Return False
        End If

        ' 番号書式
        Dim numFormat = targetEndnoteProperties.NumberingFormat
        ' Val must exist here because the final return reads numFormat.Val.Value.
        If IsNothing(numFormat) OrElse IsNothing(numFormat.Val) Then
            Return False
        End If

        ' Step3 文末脚注記号の配置
        ' 文末脚注記号位置属性値（１）は文書の末尾
        ' Endnotes.EndnotePosition が存在する場合、文書の末尾であることの検証を行う。
        ' 存在しない場合、スキップする。
        Dim documentEndNoteProperty As EndnoteDocumentWideProperties = GetEndnoteDocumentWideProperties(WorkDocument)
        ' A missing settings element or a missing position passes; only an explicit position other
        ' than the document end fails.
        If Not IsNothing(documentEndNoteProperty) AndAlso Not IsNothing(documentEndNoteProperty.EndnotePosition) AndAlso Not documentEndNoteProperty.EndnotePosition.Val.Value = EndnotePositionValues.DocumentEnd Then
            Return False
        End If

        ' 文末脚注記号位置属性値（２）は全角数字に設定
        Return NumberFormatValues.DecimalFullWidth.Equals(numFormat.Val.Value)
    End Function


    ''' <summary>
    ''' Looks up an endnote by id in the endnotes part, returning Nothing when the part, its root or
    ''' a matching id is absent.
    ''' </summary>
    Protected Function GetEndNote(document As WordprocessingDocument, id As Integer) As Endnote
        Dim endNotesPart = document.Document.MainDocumentPart.EndnotesPart
        If IsNothing(endNotesPart) Then
            Return Nothing
        End If

        Dim fr = endNotesPart.Endnotes
        If IsNothing(fr) Then
            Return Nothing
        End If

        ' If several endnotes share the id, the first in document order is returned.
        Return fr.Elements(Of Endnote).Where(Function(e) e.Id.Value = id).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns the first document-wide endnote properties element from the settings part, or
    ''' Nothing when the part or its settings root is missing.
    ''' </summary>
    Protected Function GetEndnoteDocumentWideProperties(document As WordprocessingDocument) As EndnoteDocumentWideProperties
        Dim documentSetting = document.Document.MainDocumentPart.DocumentSettingsPart
        If IsNothing(documentSetting) Then
            Return Nothing
        End If

        Dim settings = documentSetting.Settings
        If IsNothing(settings) Then
            Return Nothing
        End If

        Return settings.Elements(Of EndnoteDocumentWideProperties).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns the NumberingFormat child of the given properties, passing Nothing through when the
    ''' properties themselves are Nothing.
    ''' </summary>
    Protected Function GetNumFormat(properties As EndnoteDocumentWideProperties) As NumberingFormat
        If IsNothing(properties) Then
            Return Nothing
        End If

        Return properties.NumberingFormat
    End Function

End Class
