' Checks that the block from the delivery label through the order-number label sits in its own
' two-column section. The labelled paragraphs are located, and their positions in the document
' give the paragraphs just outside the block. Both of those neighbours must carry section breaks.
' The empty one before the block ends the preceding section, and the one after the block ends the
' block's own section, whose column settings are then checked.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Word2013 3-20-01の検定クラス
''' </summary>
Public Class Verifier3_20_01
    Inherits AbstractWordprocessingDocumentVerifier

    '復唱する文字列(開始)
    Private Const MeanTextStart As String = "お届け先："
    '復唱する文字列(終了)
    Private Const MeanTextEnd As String = "受注番号："

    ''' <summary>
    ''' 検定
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '指定テキストの段落を取得
        Dim paragraphStart As Paragraph = WorkDocument.GetParagraph(MeanTextStart, True, False, True)
        If paragraphStart Is Nothing Then
            Return False
        End If
        Dim paragraphEnd As Paragraph = WorkDocument.GetParagraph(MeanTextEnd, True, False, True)
        If paragraphEnd Is Nothing Then
            Return False
        End If

        '指定テキストの段落のインデックス
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        ' Positions come from the full paragraph sequence so that the paragraph just before the
        ' start and the one just after the end can be fetched by index.
        Dim paragraphStartIndex As Integer = paragraphs.IndexOf(paragraphStart)
        Dim paragraphEndIndex As Integer = paragraphs.IndexOf(paragraphEnd)

        '段落分割位置の前後にある段落を取得
        Dim paragraphBeforeSectionLast As Paragraph = paragraphs.ElementAtOrDefault(paragraphStartIndex - 1)
        Dim paragraphBehindSectionFirst As Paragraph = paragraphs.ElementAtOrDefault(paragraphEndIndex + 1)

        ' - 段落分割位置の前の段落に文字列がないことを確認する
        '段落分割位置の前の段落
        Dim paragraphWrapperBeforeSectionBreak = New Zalrovan.Mos.Core.WordprocessingDocument.ParagraphWrapper(WorkDocument, paragraphBeforeSectionLast)
        ' The break before the block must sit on an empty paragraph, so any text there means
        ' content was left in front of the break.
        If Not String.IsNullOrEmpty(paragraphWrapperBeforeSectionBreak.Text) Then
            Return False
        End If

        '段落分割の内容
        Dim paragraphPropertiesBeforeSectionLast As ParagraphProperties = paragraphBeforeSectionLast.ParagraphProperties
        ' These properties must hold the section break that opens the column section; it is
        ' read below.
        If paragraphPropertiesBeforeSectionLast Is Nothing Then
            Return False
        End If

        ' - 段落分割位置の後ろの段落に段組を設定していることを確認する
        '段落分割位置の後ろの段落
        Dim paragraphPropertiesBehindSectionFirst As ParagraphProperties = paragraphBehindSectionFirst.ParagraphProperties
        If paragraphPropertiesBehindSectionFirst Is Nothing Then
            Return False
        End If
        '段区切り
        Dim sectionPropertiesBehindSectionFirst As SectionProperties = paragraphPropertiesBehindSectionFirst.SectionProperties
        If sectionPropertiesBehindSectionFirst Is Nothing Then
            Return False
        End If
        ' In WordprocessingML a section's properties are stored on its last paragraph. So the
        ' paragraph after the block describes the block itself, and the one before the block must
        ' also end a section.
        Dim sectionPropertiesBeforeSectionLast As SectionProperties = paragraphPropertiesBeforeSectionLast.SectionProperties
        If sectionPropertiesBeforeSectionLast Is Nothing Then
            Return False
        End If
        '段組
        Dim columns As Columns = sectionPropertiesBehindSectionFirst.Elements(Of Columns)().FirstOrDefault()
        If columns Is Nothing Then
            Return False
        End If
        'すべての段落の段数は2段
        If Not 2 = columns.ColumnCount.Value Then
            ' Fails for any column count other than exactly two.
            Return False
        End If
        '段の間に罫線なし
        If Not columns.Separator Is Nothing AndAlso columns.Separator.Value Then
            ' An absent separator attribute counts as no line between the columns; only an
            ' explicit true value fails.
            Return False
        End If

        Return True
    End Function
End Class
