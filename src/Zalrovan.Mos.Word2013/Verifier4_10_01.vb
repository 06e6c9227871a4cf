' Checks the picture formatting in the second paragraph. After the Drawing lookup and name match,
' it compares the outer shadow effect with the answer document. The work Drawing needs an effect
' list that holds an outer shadow. Alignment, blur radius, direction, distance and
' rotate-with-shape must each match the answer's values. Shadow colour is not compared, so a
' shadow in a different colour with the same geometry passes.
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 4_10_01 図の書式設定
''' </summary>
Public Class Verifier4_10_01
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

        ' Only the first effect list found under the Drawing is read. A shadow that is not written
        ' as an explicit a:effectLst under the Drawing is not seen, and the check fails.
        Dim workEffectList = workDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.EffectList).FirstOrDefault()
        If workEffectList Is Nothing Then
            Return False
        End If

        Dim answerEffectList = answerDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.EffectList).FirstOrDefault()

        Dim workOuterShadow = workEffectList.Elements(Of DocumentFormat.OpenXml.Drawing.OuterShadow).FirstOrDefault()
        If workOuterShadow Is Nothing Then
            Return False
        End If

        Dim answerOuterShadow = answerEffectList.Elements(Of DocumentFormat.OpenXml.Drawing.OuterShadow).FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(workOuterShadow.Alignment, answerOuterShadow.Alignment) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workOuterShadow.BlurRadius, answerOuterShadow.BlurRadius) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workOuterShadow.Direction, answerOuterShadow.Direction) Then
            Return False
        End If

        ' BlurRadius and Distance are EMU lengths and Direction is in 60000ths of a degree. All
        ' are compared exactly, so a shadow that differs by a single unit fails.
        If Not IsSameVal_OpenXmlSimpleType(workOuterShadow.Distance, answerOuterShadow.Distance) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workOuterShadow.RotateWithShape, answerOuterShadow.RotateWithShape) Then
            Return False
        End If

        Return True

    End Function
End Class
