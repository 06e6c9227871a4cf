Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports A = DocumentFormat.OpenXml.Drawing
Imports Drawing = DocumentFormat.OpenXml.Wordprocessing.Drawing
Imports Paragraph = DocumentFormat.OpenXml.Wordprocessing.Paragraph

''' <summary>
''' 5.「図1　セーターの作成手順」という段落の直上の行位置に図1のsmartArtオブジェクトが追加されていること.
''' </summary>
Public Class Verifier7_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Finds the caption paragraph by its text, rejects a caption that itself holds a drawing, then
    ''' takes the first drawing in the document that refers to diagram parts and requires the
    ''' caption to be the very next sibling of that drawing's paragraph.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '作成図1のsmartArtオブジェクトが追加されていること.
        Dim oldText As Paragraph = WorkDocument.Body.Descendants(Of Paragraph).Where(Function(par) Regex.IsMatch(par.InnerText, ".*図[ ]?\\\*[ ]?ARABIC[ ]?I*[ ]?1[ ]?セーターの作成手順")).FirstOrDefault
        If oldText Is Nothing Then Return False
        Dim drawingParagraph As DocumentFormat.OpenXml.Wordprocessing.Paragraph = Nothing
        '段落内に Drawing が 1つ以上ある場合、複数枚smartArtがある場合も検知
        If 0 < oldText.Descendants(Of Drawing)().Count Then
            ' A drawing inside the caption paragraph fails, because the diagram must sit in its
            ' own paragraph above the caption.
            Return False
        End If

        '段落一覧から Drawing を含む最初の段落を取得
        For Each drawingItem As Drawing In WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Drawing)
            Dim graphic As A.Graphic = drawingItem.Descendants(Of A.Graphic).FirstOrDefault
            If graphic Is Nothing Then
                Continue For
            End If

            ' Only a graphic carrying diagram relationship ids counts as SmartArt, so pictures and
            ' plain shapes are skipped.
            Dim relIds As RelationshipIds = graphic.Descendants(Of RelationshipIds).FirstOrDefault
            If relIds Is Nothing Then
                Continue For
            End If

            ' The first diagram found decides the result, and any later diagrams are not examined.
            drawingParagraph = drawingItem.Ancestors(Of Paragraph)().FirstOrDefault
            Exit For

        Next
        ' ElementsAfter().FirstOrDefault is the next sibling. The caption must directly follow
        ' the diagram's paragraph, with not even an empty paragraph between them.
        If drawingParagraph Is Nothing OrElse Not drawingParagraph.ElementsAfter().FirstOrDefault().Equals(oldText) Then
            Return False
        End If

        Return True
    End Function
End Class
