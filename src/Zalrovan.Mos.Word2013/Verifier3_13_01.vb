' Both checks start from the bookmark "請求金額" and the paragraph that contains its start, and each
' returns False if either is missing. VerifyInner passes when that paragraph's first text begins
' with "御請求金額：". VerifyInnerMistake compares positions among the paragraph's direct children: it
' passes when the last Run comes before the last BookmarkStart.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier3_13_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanBookMarkName As String = "請求金額"
    Private Const MeanText As String = "御請求金額："

    Protected Overrides Function VerifyInner() As Boolean
        '機能確認 ブックマークが抽出できるか？
        Dim meanBookMark As BookmarkStart = GetBookmarkStart(WorkDocument, MeanBookMarkName)
        If meanBookMark Is Nothing Then
            Return False
        End If

        '本文中の含め見出しに含めて文字列が設定されているかを確認する。
        Dim paraGraph As Paragraph = meanBookMark.Ancestors(Of Paragraph).FirstOrDefault()
        If paraGraph Is Nothing Then
            Return False
        End If
        Dim t As IEnumerable(Of Text) = paraGraph.Descendants(Of Text)()
        If t Is Nothing Then
            Return False
        End If
        If t.Count() = 0 Then
            Return False
        End If
        ' This is the first text in the whole paragraph, which may come before or after the
        ' bookmark start.
        Dim firstText As Text = t.ElementAtOrDefault(0)
        If firstText Is Nothing Then
            Return False
        End If
        ' StartsWith lets the text go on after the label; for example "御請求金額：10,000円" passes.
        Return firstText.Text.StartsWith(MeanText)
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        '機能確認 ブックマークが抽出できるか？
        Dim meanBookMark As BookmarkStart = GetBookmarkStart(WorkDocument, MeanBookMarkName)
        If meanBookMark Is Nothing Then
            Return False
        End If

        Dim paraGraph As Paragraph = meanBookMark.Ancestors(Of Paragraph).FirstOrDefault()
        If paraGraph Is Nothing Then
            Return False
        End If

        'Runノードの序列が最初なのかをチェック
        Dim runIndex As Integer = -1
        Dim bookmarkIndex As Integer = -1

        ' Each match overwrites the index, so the loop ends with the positions of the last Run and
        ' the last BookmarkStart among direct children only. Runs nested inside other elements are
        ' not counted.
        For Each c As OpenXmlElement In paraGraph.ChildElements
            If TypeOf (c) Is Run Then
                runIndex = paraGraph.ChildElements.IndexOf(c)
            ElseIf TypeOf (c) Is BookmarkStart Then
                bookmarkIndex = paraGraph.ChildElements.IndexOf(c)
            End If
        Next

        ' bookmarkIndex belongs to any direct-child BookmarkStart, not only the named one found
        ' above.
        If bookmarkIndex = -1 Then
            'BookamrkStartがそもそも抽出できない場合
            Return False
        End If

        ' With children [pPr, Run, BookmarkStart] the indices are 1 and 2, giving True; [pPr,
        ' BookmarkStart, Run] gives 2 and 1, giving False. With no direct Run, runIndex stays -1
        ' and the result is True.
        Return runIndex < bookmarkIndex
    End Function

    Private Function GetBookmarkStart(document As WordprocessingDocument, name As String) As BookmarkStart
        ' The name match is exact and ordinal, starts without a name are skipped, and only the
        ' first match in document order is returned.
        Return document.Document.MainDocumentPart.RootElement.Descendants(Of BookmarkStart)().Where(Function(b) b.Name IsNot Nothing AndAlso b.Name.Value.Equals(name)).FirstOrDefault()
    End Function
End Class
