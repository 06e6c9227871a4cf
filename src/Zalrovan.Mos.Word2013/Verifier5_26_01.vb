' Checks that the picture at the end of the target paragraph floats and matches the answer file in
' horizontal placement, vertical placement and size. Both drawings are located the same way,
' through the last run of the paragraph holding the target text. The code then walks from each
' drawing's Anchor into its HorizontalPosition, VerticalPosition and Extent elements, comparing
' the work value against the answer value at each step. Comparisons run in a fixed order, and the
' first mismatch returns False.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DrawingWpPositions = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_26_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "睡眠時間"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workTargetPara = MyBase.WorkDocument.GetParagraph(TargetText, False, True, True)
        If workTargetPara Is Nothing Then Return False

        Dim workLastRun = workTargetPara.Elements(Of Run).LastOrDefault
        If workLastRun Is Nothing Then Return False

        Dim workDrawingObject = workLastRun.Elements(Of Drawing)
        If workDrawingObject.Count <> 1 Then Return False        ' 図が 1 つであることを要確認
        Dim workDrawing = workDrawingObject(0)

        ' 解答ファイルからの取得と検証
        Dim answerTargetPara = MyBase.AnswerDocument.GetParagraph(TargetText, False, True, True)

        Dim answerLastRun = answerTargetPara.Elements(Of Run).LastOrDefault
        Dim answerDrawing = answerLastRun.Elements(Of Drawing).FirstOrDefault

        ' Drawing オブジェクトに含まれるすべてのDrawingWpAnchor要素をから取得した、
        ' 以下要素を取得する;
        '
        '   1. 水平絶対位置（DrawingWpPositions.HorizontalPosition型）
        '   2. 垂直絶対位置（DrawingWpPositions.VerticalPosition型）
        '   3. DrawingWpExtent（有効数字100適用）
        '
        ' 「文字列の折り返し」設定（種類）は、DrawingWpAnchor => ** の選択肢で
        ' 特定されるため、ここではチェックしない。
        Dim workDrawingAnchor = workDrawing.Descendants(Of DrawingWpPositions.Anchor).FirstOrDefault
        ' An inline picture has no Anchor element, so a picture not set to float fails here before
        ' any position is compared.
        If workDrawingAnchor Is Nothing Then Return False

        Dim answerDrawingAnchor = answerDrawing.Descendants(Of DrawingWpPositions.Anchor).FirstOrDefault

        '①文書に配置された画像の位置および配置オプション{基準（relativeFrom）, 水平位置・垂直位置（HorizontalPosition, VerticalPosition）}を調べる
        Dim workDrawingHorizontal = workDrawingAnchor.Descendants(Of DrawingWpPositions.HorizontalPosition).FirstOrDefault               ' 水平絶対位置
        If workDrawingHorizontal Is Nothing Then Return False
        Dim answerDrawingHorizontal = answerDrawingAnchor.Descendants(Of DrawingWpPositions.HorizontalPosition).FirstOrDefault
        ' Both the reference frame (RelativeFrom) and the alignment must match, so the same
        ' alignment measured from a different frame, such as margin versus page, fails.
        If MyBase.IsSameVal_OpenXmlSimpleType(workDrawingHorizontal.RelativeFrom, answerDrawingHorizontal.RelativeFrom) = False Then Return False
        If MyBase.IsSameVal_OpenXmlLeafElement(workDrawingHorizontal.HorizontalAlignment, answerDrawingHorizontal.HorizontalAlignment) = False Then Return False

        Dim workDrawingVertical = workDrawingAnchor.Descendants(Of DrawingWpPositions.VerticalPosition).FirstOrDefault                 ' 垂直絶対位置
        If workDrawingVertical Is Nothing Then Return False
        Dim answerDrawingVertical = answerDrawingAnchor.Descendants(Of DrawingWpPositions.VerticalPosition).FirstOrDefault
        ' The vertical axis repeats the horizontal checks, with VerticalAlignment in place of
        ' HorizontalAlignment.
        If MyBase.IsSameVal_OpenXmlSimpleType(workDrawingVertical.RelativeFrom, answerDrawingVertical.RelativeFrom) = False Then Return False
        If MyBase.IsSameVal_OpenXmlLeafElement(workDrawingVertical.VerticalAlignment, answerDrawingVertical.VerticalAlignment) = False Then Return False
        ' DrawingオブジェクトのExtent要素のCxならびにCy属性値に有効数字100を適用した判定
        ' （設問に対して不正解値を入力してしまう誤入力例として、Word上での描画操作によって
        '   生じるサイズ値に対して機械的な誤差が判定に影響を与える事態を防ぐ事を目的とする）
        Dim workDrawingExtent = workDrawingAnchor.Descendants(Of DrawingWpPositions.Extent).FirstOrDefault
        Dim answerDrawingExtent = answerDrawingAnchor.Descendants(Of DrawingWpPositions.Extent).FirstOrDefault
        If MyBase.IsSameVal_OpenXmlSimpleType(workDrawingExtent.Cx, answerDrawingExtent.Cx, 100) = False Then Return False
        If MyBase.IsSameVal_OpenXmlSimpleType(workDrawingExtent.Cy, answerDrawingExtent.Cy, 100) = False Then Return False
        ' Reached only after RelativeFrom and alignment on both axes, and both size dimensions,
        ' have all matched.
        Return True
    End Function
End Class
