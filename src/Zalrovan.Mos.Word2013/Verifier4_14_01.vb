' Checks that a block of paragraphs, from the one starting with MeanTextStart to the one with
' MeanTextEnd, sits in its own two-column section with a separator line. The paragraphs just
' before and just after the block must both carry section properties. The column setting is read
' from the break after the block.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>4-14-01: 文字列を選択して2段組みを設定する</summary>
Public Class Verifier4_14_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const MeanTextStart As String = "子供服"
    Private Const MeanTextEnd As String = "布、リボンなど。手作り品を作成する方に自由に使っていただきます。"

    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraphStart = Me.WorkDocument.GetParagraph(MeanTextStart, True, False, True)
        If paragraphStart Is Nothing Then Return False
        Dim paragraphEnd = Me.WorkDocument.GetParagraph(MeanTextEnd, True, False, True)
        If paragraphEnd Is Nothing Then Return False
        Dim paragraphs = Me.WorkDocument.GetParagraphs()

        ' Positions in the full paragraph list locate the neighbours just outside the block.
        Dim indexStart As Integer = paragraphs.IndexOf(paragraphStart)
        Dim indexEnd As Integer = paragraphs.IndexOf(paragraphEnd)
        Dim paragraphPrevious As Paragraph = paragraphs(indexStart - 1)
        Dim ParagraphNext As Paragraph = paragraphs(indexEnd + 1)
        Dim paragraphProperties = paragraphPrevious.ParagraphProperties
        ' The previous paragraph's properties must hold the section break that opens the block;
        ' it is read below.
        If paragraphProperties Is Nothing Then Return False

        Dim paragraphPropertiesNext = ParagraphNext.ParagraphProperties
        If paragraphPropertiesNext Is Nothing Then Return False
        ' A section break stored in a paragraph ends the section containing that paragraph, so the
        ' break after the block holds the layout of the block itself.
        Dim sectionProperties = paragraphPropertiesNext.SectionProperties
        If sectionProperties Is Nothing Then Return False
        Dim sectionProperties1 = paragraphProperties.SectionProperties
        If sectionProperties1 Is Nothing Then Return False
        Dim columns = sectionProperties.Elements(Of Columns)().FirstOrDefault()

        If columns Is Nothing Then Return False

        ' Exactly two columns are needed, and Separator must be true, meaning a line is drawn
        ' between the columns.
        If 2 <> columns.ColumnCount.Value Then Return False
        If Not columns.Separator.Value Then Return False

        Return True
    End Function

End Class
