' Compares the second paragraph of the work document with the answer's, checking the two shapes
' carried by its first two runs. Each shape's DrawingML form must have no direct solid fill and
' must use the same style scheme colors as the answer. The first shape's text-box paragraphs must
' match the answer's text. The second shape must either link to another text box or hold only
' empty text. Two fixed body texts must then appear only inside AlternateContent, meaning they
' have been moved into the shapes. Any failure returns False.
Imports DocumentFormat.OpenXml
Imports A = DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Vml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.WordprocessingDocument

Public Class Verifier1_10_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Zero-based, so the second paragraph of both documents is compared.
    ''' </summary>
    Private Const TargetIndex As Integer = 1

    Protected Overrides Function VerifyInner() As Boolean
        Dim workPara As ParagraphWrapper = WorkDocument.Paragraphs(TargetIndex)

        ' A Nothing wrapper for the work paragraph fails the check before any run is read.
        If workPara Is Nothing Then
            Return False
        End If

        Dim ansPara As ParagraphWrapper = AnswerDocument.Paragraphs(TargetIndex)
        Dim workRuns = workPara.Source.Elements(Of Run)()
        Dim ansRuns = ansPara.Source.Elements(Of Run)()

        ' Equal run counts let the loop index both run lists with the same position.
        If workRuns.Count <> ansRuns.Count Then
            Return False
        End If

        ' Only runs 0 and 1 are examined: run 0 must hold the text-bearing shape and run 1 the
        ' continuation shape.
        Dim shapeIndex As Integer = 0

        While shapeIndex <= 1
            ' The AlternateContentChoice holds the DrawingML form of a shape; only the first one
            ' in each run is used.
            Dim workAlternateContentChoice As AlternateContentChoice = workRuns(shapeIndex).Descendants(Of AlternateContentChoice).FirstOrDefault
            Dim ansAlternateContentChoice As AlternateContentChoice = ansRuns(shapeIndex).Descendants(Of AlternateContentChoice).FirstOrDefault

            ' When neither run has a choice, there is nothing to compare at this index and the
            ' loop moves on.
            If workAlternateContentChoice Is Nothing AndAlso ansAlternateContentChoice Is Nothing Then
                'bothともにAlternateContent配下にWordprocessingShapeが無かった場合は、点は発生しない
            Else
                ' The choice's first child element is searched for the WordprocessingShape, so
                ' only a shape under that first child is found.
                Dim workWordprocessingShape As WordprocessingShape = workAlternateContentChoice.FirstOrDefault.Descendants(Of WordprocessingShape).FirstOrDefault
                Dim ansWordprocessingShape As WordprocessingShape = ansAlternateContentChoice.FirstOrDefault.Descendants(Of WordprocessingShape).FirstOrDefault
                Dim workShapeProperties As ShapeProperties = workWordprocessingShape.GetFirstChild(Of ShapeProperties)
                If workShapeProperties Is Nothing Then
                    Return False
                End If

                ' A direct solid fill in the shape properties fails, so the fill must come from
                ' the style alone.
                Dim workSolidFill As A.SolidFill = workShapeProperties.GetFirstChild(Of A.SolidFill)
                If workSolidFill IsNot Nothing Then
                    Return False
                End If

                Dim workShapeStyle As ShapeStyle = workWordprocessingShape.GetFirstChild(Of ShapeStyle)()
                Dim ansShapeStyle As ShapeStyle = ansWordprocessingShape.GetFirstChild(Of ShapeStyle)()

                If workShapeStyle Is Nothing Then
                    Return False
                End If
                ' The line, fill, effect and font references are compared pairwise with the
                ' answer's, and the first mismatch fails the check.
                If Not IsSameVal_OpenXmlSimpleType(workShapeStyle.LineReference.SchemeColor.Val, ansShapeStyle.LineReference.SchemeColor.Val) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(workShapeStyle.FillReference.SchemeColor.Val, ansShapeStyle.FillReference.SchemeColor.Val) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(workShapeStyle.EffectReference.SchemeColor.Val, ansShapeStyle.EffectReference.SchemeColor.Val) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(workShapeStyle.FontReference.SchemeColor.Val, ansShapeStyle.FontReference.SchemeColor.Val) Then
                    Return False
                End If

                ' TextBoxInfo2 holds a shape's own text box content and is absent from a shape
                ' whose text arrives through a LinkedTextBox.
                Dim workTextboxInfo2 As TextBoxInfo2 = workWordprocessingShape.GetFirstChild(Of TextBoxInfo2)
                Dim ansTextboxInfo2 As TextBoxInfo2 = ansWordprocessingShape.GetFirstChild(Of TextBoxInfo2)

                If shapeIndex = 0 Then
                    If workTextboxInfo2 Is Nothing Then
                        Return False
                    End If

                    ' Paragraphs with no child elements are dropped from both sides; e.g. work
                    ' paragraphs A, empty, B against answer A, B count 2 each and then match.
                    Dim workParagraphs As IEnumerable(Of Paragraph) = workTextboxInfo2.TextBoxContent.Elements(Of Paragraph)().Where(Function(p) p.ChildElements.Count <> 0)
                    Dim ansParagraph As IEnumerable(Of Paragraph) = ansTextboxInfo2.TextBoxContent.Elements(Of Paragraph)().Where(Function(p) p.ChildElements.Count <> 0)

                    If workParagraphs.Count <> ansParagraph.Count Then
                        Return False
                    End If

                    ' Texts are paired by position and compared ordinally, so both order and exact
                    ' wording must match.
                    For pIndexer As Integer = 0 To workParagraphs.Count - 1
                        Dim workText = GetText(workParagraphs(pIndexer))
                        Dim ansText = GetText(ansParagraph(pIndexer))

                        If Not workText.Equals(ansText) Then
                            Return False
                        End If
                    Next
                ElseIf shapeIndex = 1 Then
                    ' Shape 1 passes when it has a LinkedTextBox, or when its own text box has
                    ' only non-empty paragraphs whose text is empty.
                    If workTextboxInfo2 Is Nothing Then
                        Dim workLinkedTextBox As LinkedTextBox = workWordprocessingShape.GetFirstChild(Of LinkedTextBox)
                        If workLinkedTextBox Is Nothing Then
                            Return False
                        End If
                    Else
                        'workTextboxInfo2が存在していることは、AutofitShapeが反映されていることを意味する
                        'この場合は、textboxの中身の文字列がstring.Emptyであれば、要件を満たしていると考える。
                        'よって、本Sub内で判定を完了する
                        Dim workParagraphs As IEnumerable(Of Paragraph) = workTextboxInfo2.TextBoxContent.Elements(Of Paragraph)().Where(Function(p) p.ChildElements.Count <> 0)
                        ' With no non-empty paragraphs the loop does not run and shape 1 passes.
                        For pIndexer As Integer = 0 To workParagraphs.Count - 1
                            Dim workText As String = GetText(workParagraphs(pIndexer))
                            If Not String.Empty.Equals(workText) Then
                                Return False
                            End If
                        Next
                    End If

                End If
            End If

            ' After index 1 the loop exits, so runs beyond the second are never inspected.
            shapeIndex += 1
        End While

        'point3
        Dim workPrefixBodyParagraph As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs("秋も深まり、だんだんと寒い季節になってきました。皆さん風邪などひいていないでしょうか。", False, False, True)

        ' Any paragraph with this text outside every AlternateContent means the text is still in
        ' the body flow, which fails the check; copies inside shapes are allowed.
        If workPrefixBodyParagraph.Where(Function(p) p.Ancestors(Of AlternateContent).Count = 0).FirstOrDefault IsNot Nothing Then
            Return False
        End If

        'point5
        Dim workPostfixBodyParagraph As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs("寒くなると指の動きが鈍くなるため、ピアノの練習もあまり気が進まなくてはかどらない…という方も多いのでは？", False, False, True)

        ' Same rule for the second fixed text, which must also exist only inside a shape.
        If workPostfixBodyParagraph.Where(Function(p) p.Ancestors(Of AlternateContent).Count = 0).FirstOrDefault IsNot Nothing Then
            Return False
        End If

        Return True
    End Function

End Class
