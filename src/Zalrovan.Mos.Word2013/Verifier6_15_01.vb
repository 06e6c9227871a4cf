' Checks that the learner's document has a rectangle drawing whose text box matches the model
' answer paragraph by paragraph. The checks cover paragraph count, paragraph text, and the
' paragraph-mark formatting: run style, italic, complex-script italic, color and both font sizes.
' GetRectangleDrawing picks the drawing in each document, and VerifyInner compares the first
' TextBoxContent inside each drawing. VerifyInnerMistake separately fails the learner when a
' listed target text sits in a body paragraph outside any text box.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' <para>Verifierクラス “正答データと解答データの図形描画オブジェクト内の段落数が同じであることを確認する”</para>
''' <para>Verifierクラス “正答データと解答データの図形描画オブジェクト内の各段落の保存されている文字列が同じであることを検証する”</para>
''' <para>Verifierクラス “正答データと解答データの図形描画オブジェクト内の各段落に設定されている斜体が同じであることを検証する”</para>
''' <para>Verifierクラス “正答データと解答データの図形描画オブジェクト内の各段落に設定されている文字列の色が同じであることを検証する”</para>
''' <para>Verifierクラス “正答データと解答データの図形描画オブジェクト内の各段落に設定されているフォントサイズが同じであることを検証する”</para>
''' </summary>
Public Class Verifier6_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 変形不許可を行う際に利用される、正答データと解答データで一致する必要のある文字列の一覧です。
    ''' </summary>
    Private ReadOnly TargetTexts As New List(Of String) From {
            "人類の宝物、世界遺産を大切にしよう"
        }

    ''' <summary>
    ''' 変形不許可を行う検証かどうか
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            ' Returning True marks this verifier as one that also performs the mismatch check,
            ' which VerifyInnerMistake implements.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' 文書を検証します。
    ''' </summary>
    ''' <returns>検証の結果。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '解答・正答データから図形描画オブジェクトを取得する
        Dim drawingWork As Wordprocessing.Drawing = GetRectangleDrawing(WorkDocument)
        ' A missing rectangle in the learner's document fails at once; the answer document is
        ' looked up afterwards without a null check, so it is expected to contain one.
        If (drawingWork Is Nothing) Then
            Return False
        End If
        Dim drawingTrue As Wordprocessing.Drawing = GetRectangleDrawing(AnswerDocument)

        ' Only the first text box content inside the drawing is compared; any later ones are
        ' ignored.
        Dim textboxWork As TextBoxContent = drawingWork.Descendants(Of TextBoxContent)(
                        ).FirstOrDefault()
        If (textboxWork Is Nothing) Then
            Return False
        End If
        Dim textboxTrue As TextBoxContent = drawingTrue.Descendants(Of TextBoxContent)(
                        ).FirstOrDefault()

        '段落数が同じかどうかを検証する
        Dim paragraphWorkNum As Integer = textboxWork.Elements(Of Paragraph)().Count()
        ' Elements counts direct child paragraphs only, so paragraphs nested in a table inside the
        ' text box are not counted or compared.
        Dim paragraphTrueNum As Integer = textboxTrue.Elements(Of Paragraph)().Count()
        If (paragraphWorkNum <> paragraphTrueNum) Then
            Return False
        End If

        '各段落のテキストと段落記号に対する書式に設定に違いがないことを検証する
        For i As Integer = 0 To paragraphWorkNum - 1
            ' The paragraph lists are re-enumerated on each pass; because both counts are equal
            ' here, index i exists on both sides. InnerText joins all run text, so text split
            ' across differently formatted runs still matches if the characters agree.
            Dim pWork As Paragraph = textboxWork.Elements(Of Paragraph)()(i)
            Dim pTrue As Paragraph = textboxTrue.Elements(Of Paragraph)()(i)

            '正答データと解答データの段落のテキストが同じことを検証する
            If (Not pTrue.InnerText.Equals(pWork.InnerText)) Then
                Return False
            End If

            '正答データ/解答データの段落に設定されている段落書式を取得する
            Dim pPrWork As ParagraphProperties = pWork.ParagraphProperties
            ' The formatting compared below lives in the paragraph-mark run properties, so a
            ' learner paragraph without paragraph properties cannot match.
            If (pPrWork Is Nothing) Then
                Return False
            End If
            Dim pPrTrue As ParagraphProperties = pTrue.ParagraphProperties

            '正答データ/解答データの段落に設定されている段落書式(フォント設定)を取得する
            Dim rPrWork As ParagraphMarkRunProperties = pPrWork.ParagraphMarkRunProperties
            If (rPrWork Is Nothing) Then
                Return False
            End If
            Dim rPrTrue As ParagraphMarkRunProperties = pPrTrue.ParagraphMarkRunProperties

            '正答データと解答データのテキストに対する書式のスタイル・斜体・文字列の色が同じことを検証する
            If (Not IsSameVal_OpenXmlLeafElement(Of RunStyle)(rPrWork.Elements(Of RunStyle)().FirstOrDefault(), rPrTrue.Elements(Of RunStyle)().FirstOrDefault())) Then
                Return False
            End If
            ' Each comparison passes FirstOrDefault results, so either argument may be Nothing
            ' when that element is absent; how absence counts is decided inside
            ' IsSameVal_OpenXmlLeafElement.
            If (Not IsSameVal_OpenXmlLeafElement(Of Italic)(rPrWork.Elements(Of Italic)(
            ).FirstOrDefault(), rPrTrue.Elements(Of Italic)().FirstOrDefault())) Then
                Return False
            End If
            ' Italic and complex-script italic are checked separately, so italic set for only one
            ' script is a mismatch.
            If (Not IsSameVal_OpenXmlLeafElement(Of ItalicComplexScript)(rPrWork.Elements(Of ItalicComplexScript)(
            ).FirstOrDefault(), rPrTrue.Elements(Of ItalicComplexScript)().FirstOrDefault())) Then
                Return False
            End If
            'Colorの比較
            If (Not IsSameVal_OpenXmlLeafElement(Of Color)(rPrWork.Elements(Of Color)(
            ).FirstOrDefault(), rPrTrue.Elements(Of Color)().FirstOrDefault())) Then
                Return False
            End If

            '正答データと解答データの段落に設定されている'段落記号'に対する書式のフォントサイズの設定値が一致するかを検証する
            If (Not IsSameVal_OpenXmlLeafElement(Of FontSize)(rPrWork.Elements(Of FontSize)(
            ).FirstOrDefault(), rPrTrue.Elements(Of FontSize)().FirstOrDefault())) Then
                Return False
            End If
            ' Font size is likewise checked for both the normal and complex-script size.
            If (Not IsSameVal_OpenXmlLeafElement(Of FontSizeComplexScript)(rPrWork.Elements(Of FontSizeComplexScript)(
            ).FirstOrDefault(), rPrTrue.Elements(Of FontSizeComplexScript)().FirstOrDefault())) Then
                Return False
            End If

        Next
        ' Reached only when every paragraph matched on text and on all six formatting elements.
        Return True

    End Function

    ''' <summary>
    ''' 変形不許可検証を行う場合にオーバーライドします。
    ''' 無関係な段落で同じテキストが使われているかを検証します。
    ''' </summary>
    ''' <returns>検証の結果。</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' Every paragraph of the learner's document is scanned. A paragraph whose text exactly
        ' equals a target string but has no TextBoxContent ancestor means the text was moved into
        ' the body by mistake. A paragraph with extra characters is not flagged, because Contains
        ' tests whole-string equality.
        For Each p As WordprocessingDocument.ParagraphWrapper In WorkDocument.Paragraphs
            If TargetTexts.Contains(p.Text) Then
                '四角形の図形描画オブジェクトに関連していない段落で難易度Fと同じテキストを含む場合は、誤って移動していると判定する。
                If p.Source.Ancestors(Of Wordprocessing.TextBoxContent).Count = 0 Then
                    '誤って移動しているため、不正解
                    Return False
                End If
            End If
        Next
        ' No misplaced copy of a target text was found.
        Return True
    End Function

    ''' <summary>
    ''' 与えられたオブジェクト内にある四角形の図形描画オブジェクトを取得します。
    ''' </summary>
    ''' <param name="document">図形描画オブジェクトを取得するオブジェクト</param>
    ''' <returns>与えられたオブジェクト内にある四角形の図形描画オブジェクト</returns>
    Private Function GetRectangleDrawing(ByVal document As WordprocessingDocument) As Wordprocessing.Drawing


        ' Drawings are walked in document order, and the first one with a rectangle preset
        ' geometry anywhere among its descendants is returned. For example, a picture followed by
        ' a rectangle yields the rectangle's drawing.
        For Each drawing As Wordprocessing.Drawing In document.Body.Descendants(Of Wordprocessing.Drawing)()
            '四角形の図形描画オブジェクトを取得
            Dim preset As DocumentFormat.OpenXml.Drawing.PresetGeometry = drawing.Descendants(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)(
            ).Where(Function(p As DocumentFormat.OpenXml.Drawing.PresetGeometry) p.Preset.Value = DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Rectangle).FirstOrDefault()
            If (preset Is Nothing) Then
                Continue For
            Else
                Return drawing
            End If
        Next
        ' Nothing when no drawing qualifies, which VerifyInner treats as failure on the learner
        ' side.
        Return Nothing

    End Function

End Class
