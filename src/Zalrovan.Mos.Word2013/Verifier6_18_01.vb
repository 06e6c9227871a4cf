' Compares the first text shape placed after the first page break in each document. The learner's
' shape must have the same InnerText as the answer's, and its first run must have matching
' formatting. The run-level Compare checks color and delegates to two overloads for the w14 shadow
' and text outline. Those overloads count both-absent as equal and one-absent as a mismatch. On
' the learner side only, when no shape follows the break, the second paragraph of the body is
' tried instead.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_18_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' 文書を検証します。
    ''' </summary>
    ''' <returns>検証の結果。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '
        '改ページ区切りまで取得する
        '
        Dim workBreak As Break = WorkDocument.Body.Descendants(Of Break)(
                    ).Where(Function(br) br.Type IsNot Nothing AndAlso br.Type.Value = BreakValues.Page).FirstOrDefault()
        ' A page break is expected in the learner's document; breaks with no explicit type are
        ' skipped by the filter above.
        Dim workBreakPara As Paragraph = workBreak.Ancestors(Of Paragraph)().
                        FirstOrDefault()
        ' Paragraph positions come from Descendants in document order, so paragraphs nested in
        ' tables or text boxes are counted too. For example, a break in the paragraph at index 3
        ' makes index 4 the candidate shape paragraph.
        Dim workBreakParaIndex As Integer = WorkDocument.Body.Descendants(Of Paragraph)(
                        ).IndexOf(workBreakPara)

        ' This paragraph and workRun come from the learner's document. The model-answer side
        ' starts at breakAnswer1.
        Dim workShapePara As Paragraph = WorkDocument.Body.Descendants(Of Paragraph)(
                        ).ElementAt(workBreakParaIndex + 1)
        Dim workShapes As IEnumerable(Of WordprocessingShape) = workShapePara.Descendants(Of WordprocessingShape)(
                        )
        Dim workShape As WordprocessingShape
        Dim workRun As Run

        ' The fallback uses the paragraph at index 1 in document order; a body with fewer than two
        ' paragraphs, or with no shape there either, fails.
        If workShapes Is Nothing OrElse workShapes.Count = 0 Then
            If WorkDocument.Body.Descendants(Of Paragraph)().Count() < 2 Then
                Return False
            End If
            Dim nextPara = WorkDocument.Body.Descendants(Of Paragraph)().ElementAtOrDefault(1)
            workShapes = nextPara.Descendants(Of WordprocessingShape)()
            If workShapes Is Nothing OrElse workShapes.Count = 0 Then
                Return False
            End If
        End If

        '文字を対象とした図形描画オブジェクトを取得する
        workShape = workShapes.ElementAtOrDefault(0)
        '文字を対象とした図形描画オブジェクト内にある文字を取得する
        workRun = (workShape.Descendants(Of Run)().FirstOrDefault())
        ' Only the first run inside the first shape is compared for formatting, so its text alone
        ' decides which formatting counts.
        If (workRun Is Nothing) Then
            Return False
        End If

        ' The answer side repeats the learner lookup without a fallback, so the model answer is
        ' expected to have its shape in the paragraph right after its page break.
        Dim breakAnswer1 As Break = AnswerDocument.Body.Descendants(Of Break)(
            ).Where(
                        Function(br) br.Type IsNot Nothing AndAlso br.Type.Value = BreakValues.Page
                    ).FirstOrDefault()
        Dim paraAnswer1 As Paragraph = breakAnswer1.Ancestors(Of Paragraph)(
            ).FirstOrDefault()
        Dim paraAnswerIndex1 As Integer = AnswerDocument.Body.Descendants(Of Paragraph)(
            ).IndexOf(paraAnswer1)
        Dim paraAnswer2 As Paragraph = AnswerDocument.Body.Descendants(Of Paragraph)(
            ).ElementAt(paraAnswerIndex1 + 1)
        Dim shapes As IEnumerable(Of WordprocessingShape) = paraAnswer2.Descendants(Of WordprocessingShape)()
        Dim shape As WordprocessingShape = shapes.ElementAtOrDefault(0)
        ' InnerText covers all text in the shape, so the learner's shape text must match the
        ' answer's character for character.
        Dim run As Run = shapes.ElementAtOrDefault(0).Descendants(Of Run)(
            ).FirstOrDefault()
        '100%と言う前提で考える
        '図形内に含まれている文字列が正答と解答が同一であることを条件とする
        If Not workShape.InnerText.Equals(shape.InnerText) Then
            Return False
        End If
        '正答データと解答データの図形描画オブジェクト内にある文字”（危機遺産）”の書式設定が同じであることを検証する
        If Not Compare(workRun, run) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 正答データと解答データで異なる属性値がないことを確認します。
    ''' </summary>
    ''' <param name="arg0">正答のデータ</param>
    ''' <param name="arg1">解答のデータ</param>
    ''' <returns>検証の結果。</returns>
    Private Function Compare(ByVal arg0 As Run, ByVal arg1 As Run) As Boolean

        'arg0,arg1に含まれているテキストを利用している段落書式の参照が取得できることを保証する
        Dim rPr0 As RunProperties = arg0.Descendants(Of RunProperties).FirstOrDefault()
        ' The first run properties found under each run are compared; either being absent fails
        ' the check.
        Dim rPr1 As RunProperties = arg1.Descendants(Of RunProperties).FirstOrDefault()
        ' Color is then compared only when both sides set it, so a color present on one side and
        ' absent on the other does not fail this step.
        If rPr0 Is Nothing OrElse rPr1 Is Nothing Then
            '対象の段落に適用されている段落書式が取得できないため、不正解
            Return False
        End If

        '正答と解答の Darw.Color に属性値が同一であることを確認する
        If rPr0.Color IsNot Nothing AndAlso rPr1.Color IsNot Nothing AndAlso Not rPr0.Color.Val.Value.Equals(rPr1.Color.Val.Value) Then
            Return False
        End If

        '正答データと解答データで書式（'影'属性）が同じかを検証する
        If Not Compare(rPr0.Shadow14, rPr1.Shadow14) Then
            ' Each overload below returns True when both sides lack the effect, so an unapplied
            ' shadow or outline on both sides passes.
            Return False
        End If

        '正答データと解答データで書式（'輪郭'属性）が同じかを検証する
        If Not Compare(rPr0.TextOutlineEffect, rPr1.TextOutlineEffect) Then
            Return False
        End If


        Return True

    End Function

    ''' <summary>
    ''' 正答データと解答データで '影' 属性に差異がないかを検証します。
    ''' </summary>
    ''' <param name="arg0">比較元データ</param>
    ''' <param name="arg1">比較先データ</param>
    ''' <returns>検証の結果。</returns>
    Private Function Compare(ByVal arg0 As Office2010.Word.Shadow, ByVal arg1 As Office2010.Word.Shadow) As Boolean

        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            '両方にAを含んでいない場合は正答
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            '1つのオブジェクトのなかにAを含んでいる場合は不正解
            Return False
        End If
        ' Alignment, blur radius, distance and direction are compared by value, which requires
        ' each attribute to be set on both shadows.
        If Not arg0.Alignment.Value.Equals(arg1.Alignment.Value) Then
            Return False
        End If
        If Not arg0.BlurRadius.Value.Equals(arg1.BlurRadius.Value) Then
            Return False
        End If
        If Not arg0.DistanceFromText.Value.Equals(arg1.DistanceFromText.Value) Then
            Return False
        End If
        If Not arg0.DirectionAngle.Value.Equals(arg1.DirectionAngle.Value) Then
            Return False
        End If

        If Not arg0.XmlQualifiedName.Equals(arg1.XmlQualifiedName) Then
            Return False
        End If

        ' The shadow color is compared through its RGB hex child, so both shadows must give their
        ' color that way.
        If Not arg0.RgbColorModelHex.Val.Value.Equals(arg1.RgbColorModelHex.Val.Value) Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' 正答データと解答データで'輪郭'属性に差異がないかを検証します。
    ''' </summary>
    ''' <param name="arg0">比較元データ</param>
    ''' <param name="arg1">比較先データ</param>
    ''' <returns>検証の結果。</returns>
    Private Function Compare(ByVal arg0 As Office2010.Word.TextOutlineEffect, ByVal arg1 As Office2010.Word.TextOutlineEffect) As Boolean

        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            '両方にAを含んでいない場合は正答
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            '1つのオブジェクトのなかにAを含んでいる場合は不正解
            Return False
        End If
        ' Alignment, cap type, compound type and line width are compared; the outline's child
        ' elements are not.
        If Not arg0.Alignment.Value.Equals(arg1.Alignment.Value) Then
            Return False
        End If
        If Not arg0.CapType.Value.Equals(arg1.CapType.Value) Then
            Return False
        End If
        If Not arg0.Compound.Value.Equals(arg1.Compound.Value) Then
            Return False
        End If
        If Not arg0.LineWidth.Value.Equals(arg1.LineWidth.Value) Then
            Return False
        End If
        If Not arg0.XmlQualifiedName.Equals(arg1.XmlQualifiedName) Then
            Return False
        End If
        ' Both outlines agree on every compared attribute.
        Return True

    End Function


End Class
