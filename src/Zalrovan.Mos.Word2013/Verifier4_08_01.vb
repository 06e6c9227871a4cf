' Checks the size of the picture in the second paragraph against the answer document. It first
' locates the Drawing in the last run and matches the picture name, so a different picture cannot
' pass on size alone. The first wp:extent under each Drawing then supplies Cx and Cy, the width
' and height in EMUs.
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4_08_01 図のサイズ
''' </summary>
Public Class Verifier4_08_01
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

        ' Descendants finds the extent whether the Drawing is inline or anchored, so changing the
        ' wrapping alone does not affect this check.
        Dim workExtent = workDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent).FirstOrDefault()
        Dim answerExtent = answerDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent).FirstOrDefault()

        ' DistanceはMicrosoftWordだとペーストした初期状態時点で設定内容に差異が生じることがあるため、
        ' そのズレも仕様的には許容されるべきなので、200デフォルトズレも許容する
        If Not IsSameVal_OpenXmlSimpleType(workExtent.Cx, answerExtent.Cx, 200) Then
            Return False
        End If

        ' Height gets no extra allowance, unlike width, and is compared with the default behaviour
        ' of IsSameVal_OpenXmlSimpleType.
        If Not IsSameVal_OpenXmlSimpleType(workExtent.Cy, answerExtent.Cy) Then
            Return False
        End If

        Return True

    End Function

End Class
