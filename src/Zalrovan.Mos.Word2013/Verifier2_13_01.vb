' Checks the layout of the picture from the given file. It must be floating (anchored) with square
' wrapping and text on both sides. Its horizontal reference frame, horizontal alignment and
' vertical offset must match the answer document's. Each worked-document value is checked for
' presence first, while the answer's values are read directly.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DD = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_13_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用対象ファイル
    ''' </summary>
    Const FileName As String = "culture1_pic_bp.jpg"

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim dr1 As Drawing = MyBase.WorkDocument.GetDrawing(FileName)
        If dr1 Is Nothing Then Return False
        ' An inline picture has no Anchor, so it fails here.
        If dr1.Anchor Is Nothing Then Return False

        Dim dr1w As DD.WrapSquare = dr1.Descendants(Of DD.WrapSquare).FirstOrDefault
        If dr1w Is Nothing Then Return False
        ' Square wrapping alone is not enough; text must flow on both sides, not only left, right
        ' or the larger side.
        If dr1w.WrapText.Value <> DD.WrapTextValues.BothSides Then
            Return False
        End If
        '回答
        Dim dr2 As Drawing = MyBase.AnswerDocument.GetDrawing(FileName)


        '位置の基準・・・余白
        If dr1.Anchor.HorizontalPosition Is Nothing Then Return False
        If Not MyBase.IsSameVal_OpenXmlSimpleType(dr1.Anchor.HorizontalPosition.RelativeFrom, dr2.Anchor.HorizontalPosition.RelativeFrom) Then Return False
        '水平方向の配置・・・中央
        If Not MyBase.IsSameVal_OpenXmlLeafElement(dr1.Anchor.HorizontalPosition.HorizontalAlignment, dr2.Anchor.HorizontalPosition.HorizontalAlignment) Then Return False

        '垂直方向の配置・・・オフセット指定しかチェックしない
        If dr1.Anchor.VerticalPosition Is Nothing Then Return False
        If Not MyBase.IsSameVal_OpenXmlLeafElement(dr1.Anchor.VerticalPosition.PositionOffset, dr2.Anchor.VerticalPosition.PositionOffset) Then Return False

        Return True

    End Function
End Class
