' Passes when the work document's first paragraph whose whole text equals MeanText is formatted as
' a two-line drop cap set 57 from the body text. It walks from the paragraph to its
' ParagraphProperties and then to FrameProperties, and fails at the first level that is missing.
' It then checks the frame's line count, horizontal spacing and drop-cap kind in that order.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

''' <summary>
''' Section2の検証処理クラス
''' </summary>
Public Class Verifier2_32_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 意味のある文字列
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MeanText = "秋"

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' 段落の列挙
        Dim paragraphs As ParagraphsWrapper = WorkDocument.Paragraphs

        ' 目標段落の取得
        Dim targetParagraph As ParagraphWrapper = _
            paragraphs.Where(Function(p) MeanText.Equals(p.Text)).FirstOrDefault
        ' Only an exact whole-paragraph match counts, so a paragraph holding more text than
        ' MeanText is skipped.
        If targetParagraph Is Nothing Then
            Return False
        End If

        ' 枠の取得
        Dim paraPr As ParagraphProperties = targetParagraph.ParagraphProperties
        If paraPr Is Nothing Then
            Return False
        End If
        Dim frPr As FrameProperties = paraPr.FrameProperties
        If frPr Is Nothing Then
            Return False
        End If

        ' 行数が2行か
        If Not frPr.Lines.Value = 2 Then
            Return False
        End If
        ' 本文からの距離が1mm(57)に設定されているか
        If Not "57".Equals(frPr.HorizontalSpace.Value) Then
            Return False
        End If
        ' ドロップキャップかどうか
        If Not frPr.DropCap.Value = DropCapLocationValues.Drop Then
            Return False
        End If

        Return True
    End Function

End Class
