' Decides whether the SmartArt graphic in the work document matches the answer file shape by
' shape, and separately fails when the original list texts are still present as paragraphs.
' VerifyInner hands both documents to the shared VerifySmartArt. VerifySmartArt reads the one
' diagram layout part on each side and compares the shape counts. Then, walking the shapes in
' parallel by index, it requires each work shape to have a single text paragraph whose run sizes
' and text equal those of the answer shape. VerifySmartArt is Friend Shared, so other classes in
' the same assembly can call it without an instance.
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports A = DocumentFormat.OpenXml.Drawing
Imports Shape = DocumentFormat.OpenXml.Office.Drawing.Shape

''' <summary>
''' 3.次の文字列を含む段落の直下にある行頭文字なしの段落をｻｲｽﾞ14のSmartArtとして追加
''' "1.準備", "同じゲージになるように調整する", "2.パーツを編む", "前身ごろ、後ろ身ごろ、両そでをそれぞれ編む"
''' </summary>
Public Class Verifier7_13_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Texts of the original list paragraphs. VerifyInnerMistake fails if any of them is still
    ''' found as a paragraph in the work document, so leaving the source list in the body counts as
    ''' a mistake.
    ''' </summary>
    Private Shared ReadOnly MistakeTexts As List(Of String) = New List(Of String) _
    (
        New String() _
        {
        "1.準備",
        "同じゲージになるように調整する",
        "2.パーツを編む",
        "前身ごろ、後ろ身ごろ、両そでをそれぞれ編む",
        "3.パーツを綴じる",
        "肩、脇、そでをつなげて、仕上げをする"
    })

    ''' <summary>
    ''' Preset shapes of these two types are skipped in the per-shape loop. Every other shape,
    ''' including one with custom geometry and no preset, must carry matching text.
    ''' </summary>
    Private Shared ReadOnly IgnoreShapeTypeValues As List(Of A.ShapeTypeValues) = New List(Of A.ShapeTypeValues) _
        (
            New A.ShapeTypeValues() _
            {
                A.ShapeTypeValues.CircularArrow,
                A.ShapeTypeValues.LeftCircularArrow
            }
        )

    Protected Overrides Function VerifyInner() As Boolean
        'SmartArtオブジェクトが正解ファイルと一致するか
        Return VerifySmartArt(WorkDocument, AnswerDocument)
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' 間違え探し検証
        For Each mt As String In MistakeTexts
            Dim text As Paragraph = WorkDocument.GetParagraph(mt, False, True, True)
            ' Returns at the first text still found, so the check passes only when none of the six
            ' is found.
            If text IsNot Nothing Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' SmartArtオブジェクトが正解ファイルと一致するか
    ''' </summary>
    ''' <param name="workDoc">操作文書</param>
    ''' <param name="answerDoc">対象文書</param>
    ''' <returns></returns>
    Friend Shared Function VerifySmartArt(workDoc As Core.WordprocessingDocument, answerDoc As Core.WordprocessingDocument) As Boolean
        'SmartArtがひとつしかないこと
        If workDoc.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then Return False

        ' The count test above ensures exactly one layout part on the work side; the answer side
        ' simply takes its first part.
        Dim workPart As DiagramPersistLayoutPart = workDoc.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault
        Dim answerPart As DiagramPersistLayoutPart = answerDoc.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault
        If workPart Is Nothing Then Return False

        Dim workShapeTree As ShapeTree = workPart.RootElement.Elements(Of ShapeTree).FirstOrDefault
        If workShapeTree Is Nothing Then Return False
        Dim answerShapeTree As ShapeTree = answerPart.RootElement.Elements(Of ShapeTree).FirstOrDefault

        ' Shapes are compared by position: shape i of the work tree is checked against shape i of
        ' the answer tree, so both trees must list them in the same order.
        Dim workeShapes As IEnumerable(Of Shape) = workShapeTree.Elements(Of Shape)
        Dim answerShapes As IEnumerable(Of Shape) = answerShapeTree.Elements(Of Shape)

        'テキストボックスの数が正解と一致すること
        Dim workShapeCount As Integer = workeShapes.Count
        Dim answerShapeCount As Integer = answerShapes.Count
        'ShapeがShape(Rectangle)1つだけでも検知可能
        If workShapeCount <> answerShapeCount Then
            Return False
        End If

        For i As Integer = 0 To (answerShapeCount - 1)
            Dim workShapeProperties As ShapeProperties = workeShapes.ElementAtOrDefault(i).ShapeProperties
            ' A shape with no PresetGeometry, or with any preset not in the ignore list, falls
            ' through to the text checks.
            Dim sp As A.PresetGeometry = workShapeProperties.Elements(Of A.PresetGeometry).FirstOrDefault
            If sp IsNot Nothing AndAlso IgnoreShapeTypeValues.Contains(sp.Preset.Value) Then
                Continue For
            End If

            Dim workShapeTextBody As TextBody = workeShapes.ElementAtOrDefault(i).TextBody
            ' Every shape that is not skipped must have a text body; a missing one fails the whole
            ' comparison.
            If workShapeTextBody Is Nothing Then Return False
            Dim answerShapeTextBody As TextBody = answerShapes.ElementAtOrDefault(i).TextBody

            'ﾃｷｽﾄ幅固定に設定されている場合に自動折り返しされていることを保証するためにも全ShapeのParagraphが1つであること.
            If workShapeTextBody.Elements(Of A.Paragraph).Count <> 1 Then Return False
            Dim workParagraph As A.Paragraph = workShapeTextBody.Elements(Of A.Paragraph).FirstOrDefault
            Dim answerParagraph As A.Paragraph = answerShapeTextBody.Elements(Of A.Paragraph).FirstOrDefault

            'フォントサイズが正解と一致すること
            Dim fontSize As Integer = (answerParagraph.Descendants(Of A.RunProperties).FirstOrDefault.FontSize).Value
            ' Every run properties element in the work paragraph must equal the size of the
            ' answer's first run. DrawingML stores hundredths of a point, so size 14 reads 1400,
            ' and a single run at 1200 fails.
            For Each workRunProps As A.RunProperties In workParagraph.Descendants(Of A.RunProperties)()
                Dim wfontsize As Integer = workRunProps.FontSize.Value
                If Not wfontsize = fontSize Then
                    Return False
                End If
            Next

            'テキストが正解と一致すること
            Dim workInnerText As String = workParagraph.InnerText
            Dim answerInnerText As String = answerParagraph.InnerText
            ' String.Equals is ordinal and case-sensitive, so an extra space or a different
            ' character width fails the match.
            If Not workInnerText.Equals(answerInnerText) Then
                Return False
            End If
        Next

        ' Reached only when the counts match and every compared shape passed both checks.
        Return True
    End Function
End Class
