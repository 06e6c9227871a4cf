Imports System
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports sdo = DocumentFormat.OpenXml.Drawing.Pictures

''' <summary>
''' Checks the picture in the first paragraph: its name and its displayed size must match the
''' answer document.
''' </summary>
Public Class Verifier1_07_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' The check walks the same path in both documents: the first paragraph, then its first run,
    ''' then that run's drawing. Any failed step returns False at once.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        '操作対象の段落
        Dim targetParagraph = WorkDocument.Paragraphs.FirstOrDefault()

        'ラン
        Dim targetRun = targetParagraph.Source.Elements(Of Run).FirstOrDefault()
        ' If the first paragraph has no run, there is no picture to check, so the verification
        ' fails.
        If targetRun Is Nothing Then
            Return False
        End If

        '描画オブジェクト（イメージなどが入っている）
        Dim targetDrawings = targetRun.Elements(Of Drawing)()

        ' The first run must hold exactly one drawing. No drawing, or several, fails the
        ' check.
        If targetDrawings.Count() <> 1 Then
            Return False
        End If

        ' The count check above guarantees that this first drawing exists and is the only one.
        Dim targetDrawing = targetDrawings(0)


        '正解の文書の最初の段落
        Dim answerParagraph = AnswerDocument.Paragraphs.FirstOrDefault()
        'ラン（対象の段落内に１つだけだという前提）
        Dim answerRun = answerParagraph.Source.Elements(Of Run).FirstOrDefault()
        '描画オブジェクト（イメージなどが入っている）
        Dim answerDrawing = answerRun.Elements(Of Drawing).FirstOrDefault()


        '描画オブジェクト内の非可視描画プロパティーを確認する
        Dim targetNonVisualDrawingProperties = targetDrawing.Descendants(Of sdo.NonVisualDrawingProperties).FirstOrDefault()

        If targetNonVisualDrawingProperties Is Nothing Then
            Return False
        End If
        ' The answer's properties are read the same way, from the first such element under the
        ' answer drawing.
        Dim answerNonVisualDrawingProperties = answerDrawing.Descendants(Of sdo.NonVisualDrawingProperties).FirstOrDefault()


        'Name属性が一致すること（選択されたファイルの元の形式とファイル名で特定できる）
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetNonVisualDrawingProperties.Name, answerNonVisualDrawingProperties.Name) Then
            ' If the names differ, the check ends before any size is compared.
            Return False
        End If


        'そのNonVisualDrawingPropertiesをもつDrawingのサイズが一致すること
        Dim targetDrawingExtent = targetDrawing.Descendants(Of Extent).FirstOrDefault()
        ' Extent holds the displayed width and height in EMUs (914400 per inch). Both size
        ' comparisons below pass 2000 to the base comparison as the allowed tolerance.
        Dim answerDrawingExtent = answerDrawing.Descendants(Of Extent).FirstOrDefault()

        'Tolerance
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetDrawingExtent.Cx, answerDrawingExtent.Cx, 2000) Then
            Return False
        End If
        ' Height uses the same tolerance as width, and both must match.
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetDrawingExtent.Cy, answerDrawingExtent.Cy, 2000) Then
            Return False
        End If


        ' This is reached only when the name, width and height all matched.
        Return True
    End Function
End Class
