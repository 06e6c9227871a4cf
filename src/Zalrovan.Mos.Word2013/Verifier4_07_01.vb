' Confirms that a picture sits in the second paragraph of the work document and has the same
' picture name as in the answer. The last run of the work paragraph must hold exactly one Drawing.
' The Name on the first non-visual drawing properties found under that Drawing is compared with
' the answer's.
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4_07_01 	画像の挿入
''' </summary>
Public Class Verifier4_07_01
    Inherits Core.AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        '' 2つ目のパラグラフを取得する
        Dim workParagraph = WorkDocument.Paragraphs(1)

        ' 最後のrun要素を取得
        Dim lastWorkRun = workParagraph.Source.Elements(Of Run)().LastOrDefault()
        If lastWorkRun Is Nothing Then
            Return False
        End If

        ' drawingは一つのはず
        Dim workDrawingElements = lastWorkRun.Elements(Of Drawing)()
        ' Zero drawings and more than one both fail, and drawings in earlier runs of the paragraph
        ' are not looked at.
        If workDrawingElements.Count() <> 1 Then
            Return False
        End If

        Dim workDrawing = workDrawingElements(0)

        '' 2つ目のパラグラフを取得する
        Dim answerParagraph = AnswerDocument.Paragraphs(1)

        ' 最後のrun要素を取得
        Dim lastAnswerRun = answerParagraph.Source.Elements(Of Run)().LastOrDefault()

        Dim answerDrawing = lastAnswerRun.Elements(Of Drawing)().FirstOrDefault()

        ' プロパティ検証
        Dim workPictureProp = workDrawing.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault()
        If workPictureProp Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workPictureProp.Name, answerDrawing.Descendants(Of NonVisualDrawingProperties)().FirstOrDefault().Name) Then
            Return False
        End If

        Return True

    End Function

End Class
