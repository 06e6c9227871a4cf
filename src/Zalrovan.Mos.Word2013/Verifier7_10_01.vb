' Checks the work document's two-column section, which is bounded by blank paragraphs that carry
' section breaks, and checks how the columns are set up. It finds the paragraphs holding the start
' and end texts, then takes the paragraph just before the start and the one just after the end.
' The paragraph before must be empty and carry section properties. The paragraph after must carry
' section properties whose Columns element defines two unequal columns, the first wider, with no
' separator line.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IP = DocumentFormat.OpenXml.Drawing.Pictures
Imports A = DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing

Imports Zalrovan.Mos.Core

''' <summary>
'''  列を設定している段落に対して、空白の段落を追加している
''' </summary>
Public Class Verifier7_10_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanTextStart As String = "必要な道具と素材"
    Private Const MeanTextEnd As String = "目数段数カウンター"

    ''' <summary>
    ''' 検証します。
    ''' </summary>
    ''' <returns>
    ''' 検証に失敗した場合にfalse、成功した場合にtrueを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' 必要な道具と素材の段落を取得する
        Dim startParagraph As Paragraph =
            Me.WorkDocument.GetParagraph(MeanTextStart, True, False, True)

        If startParagraph Is Nothing Then
            Return False
        End If

        ' 目数段数カウンターの段落を取得する
        Dim endParagraph As Paragraph =
            Me.WorkDocument.GetParagraph(MeanTextEnd, True, False, True)

        If endParagraph Is Nothing Then
            Return False
        End If

        ' 段落のリストを取得する
        Dim paragraphs As IEnumerable(Of Paragraph) =
            Me.WorkDocument.GetParagraphs
        ' Both positions are indexes into the sequence returned by GetParagraphs, so the
        ' neighbouring paragraphs are found by index minus or plus one.
        Dim startIndex As Integer =
            EnumerableExtensions.IndexOf(paragraphs, startParagraph)
        Dim endIndex As Integer =
            EnumerableExtensions.IndexOf(paragraphs, endParagraph)

        ' 追加された空白行を取得する
        Dim GappedParagraphPrevious As Paragraph =
            paragraphs.ElementAtOrDefault(startIndex - 1)

        ' ElementAtOrDefault returns Nothing for an index outside the sequence, for example -1
        ' when the start paragraph is at index 0.
        Dim GappedParagraphNext As Paragraph =
            paragraphs.ElementAtOrDefault(endIndex + 1)

        ' 空白行らしきパラグラフを取得する
        Dim GappedParagraph_previous As New WordprocessingDocument.ParagraphWrapper(
            Me.WorkDocument, GappedParagraphPrevious)

        ' 空白でない場合、不正
        If Not String.IsNullOrEmpty(GappedParagraph_previous.Text) Then
            Return False
        End If

        ' 空白行の段落プロパティを取得する
        Dim properties_previous As ParagraphProperties =
            GappedParagraphPrevious.ParagraphProperties

        ' The blank paragraph must hold the section break that opens the two-column section; it is
        ' read below. A bare empty paragraph fails.
        If properties_previous Is Nothing Then
            Return False
        End If

        Dim properties_next As ParagraphProperties =
            GappedParagraphNext.ParagraphProperties

        If properties_next Is Nothing Then
            Return False
        End If

        ' 空白行に設定された列の幅、数をチェック
        Dim sectionProperties_next As SectionProperties =
            properties_next.SectionProperties

        If sectionProperties_next Is Nothing Then
            Return False
        End If

        Dim sectionProperties As SectionProperties =
            properties_previous.SectionProperties

        If sectionProperties Is Nothing Then
            Return False
        End If

        ' In a paragraph, section properties close the section that ends at that paragraph, so
        ' those on the paragraph after the end text describe the section holding the listed
        ' paragraphs.
        Dim column As Columns =
            sectionProperties_next.Elements(Of Columns).FirstOrDefault
        If column Is Nothing Then
            Return False
        End If

        ' 列の数は2でない場合、不正
        If 2 <> column.ColumnCount.Value Then
            ' Exactly two columns are required; for example, a ColumnCount of 3 fails here.
            Return False
        End If

        ' 列の幅が等間隔の場合、不正
        If column.EqualWidth.Value = True Then
            Return False
        End If

        ' Only the first two Column children are read, and their Width values are compared as
        ' integers.
        Dim columns As IEnumerable(Of Column) = column.Elements(Of Column)()
        Dim widthA As Integer = columns.ElementAtOrDefault(0).Width.Value
        Dim widthB As Integer = columns.ElementAtOrDefault(1).Width.Value

        '列Aの幅が列Bの幅より広くない場合、不正
        If Not (widthB < widthA) Then
            ' For example, widths 5000 and 3000 pass because 3000 < 5000; widths 3000 and 5000, or
            ' equal widths, fail.
            Return False
        End If

        ' 列の間に区切り線の設定がある場合、不正 
        If column.Separator IsNot Nothing AndAlso column.Separator.Value = True Then
            ' Reached only when Separator is present and true, so an absent Separator attribute
            ' counts as no line.
            Return False
        End If

        Return True
    End Function

End Class
