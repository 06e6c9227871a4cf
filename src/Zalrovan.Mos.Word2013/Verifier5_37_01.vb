Imports System.Linq
Imports DocumentFormat.OpenXml.Vml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Confirms that every header part holds a centred, unrotated, half-transparent text watermark
''' reading TargetText in the expected font and style.
''' </summary>
Public Class Verifier5_37_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' The watermark text must match this exactly, because it is compared with String.Equals, which
    ''' is ordinal and case-sensitive.
    ''' </summary>
    Private Const TargetText As String = "転載不可"

    Private Const ShapeId As String = "#_x0000_t136"
    ''' <summary>
    ''' Each of these fragments is searched for as a substring of the shape's VML style text. It
    ''' must therefore appear verbatim, with no spaces around the colon.
    ''' </summary>
    Private ShapeStylePositionH As String = "mso-position-horizontal:center"
    Private ShapeStylePositionHRel As String = "mso-position-horizontal-relative:margin"
    Private ShapeStylePositionV As String = "mso-position-vertical:center"
    Private ShapeStylePositionVRel As String = "mso-position-vertical-relative:margin"
    ''' <summary>
    ''' Only the property name is searched for, so any rotation entry at all fails the check, even
    ''' "rotation:0".
    ''' </summary>
    Private ShapeStyleRotaion As String = "rotation:"

    ''' <summary>
    ''' These fragments are searched for in the text path's style. The font-family fragment includes
    ''' the double quotes that surround the name in that style.
    ''' </summary>
    Private Const TextPathStyleFontFamily As String = "font-family:""HGｺﾞｼｯｸM"""
    Private Const TextPathStyleFontSize As String = "font-size:1pt"
    Private Const TextPathStyleFontVText As String = "v-text-reverse:t"

    ''' <summary>
    ''' For each header part, this walks to the first paragraph, then its first run, picture and
    ''' shape. It then checks the shape's style, its fill and its text path, and returns False on
    ''' the first missing element or mismatch.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim headers = WorkDocument.Document.MainDocumentPart.HeaderParts
        ' A document without header parts cannot carry the watermark, so it fails here.
        If headers.Count() = 0 Then
            Return False
        End If

        ' Every header part must pass, so a single header without the watermark fails the whole
        ' check.
        For Each header In headers
            ' ヘッダーコンテキスト内が条件通りかを検証する
            ' DocumentFormat.OpenXml.Wordprocessing.Headerオブジェクトから始め、
            ' DocumentFormat.OpenXml.Wordprocessing.Paragraph
            ' DocumentFormat.OpenXml.Wordprocessing.Run
            ' DocumentFormat.OpenXml.Wordprocessing.Picture
            ' DocumentFormat.OpenXml.Vml.Shape
            ' の順に、一番最初の（インデックスが0の）要素を検証対象とする。
            Dim headerParagraph As Paragraph = header.Header.Elements(Of Paragraph).FirstOrDefault()
            If headerParagraph Is Nothing Then
                Return False
            End If
            Dim run As Run = headerParagraph.Elements(Of Run).FirstOrDefault()
            If run Is Nothing Then
                Return False
            End If
            Dim pic As Picture = run.Elements(Of Picture).FirstOrDefault()
            If pic Is Nothing Then
                Return False
            End If
            ' Only the first element at each level is looked at. A watermark placed after another
            ' paragraph, run or shape in the header is not found.
            Dim shape As Shape = pic.Elements(Of Shape).FirstOrDefault()
            If shape Is Nothing Then
                Return False
            End If
            ' スタイル属性の検証
            Dim styleString As String = shape.Style.InnerText
            ' 水平絶対位置：中央寄せ
            If Not styleString.Contains(ShapeStylePositionH) Then
                Return False
            End If
            ' 水平相対位置：余白
            If Not styleString.Contains(ShapeStylePositionHRel) Then
                Return False
            End If
            ' 垂直絶対位置：中央寄せ
            If Not styleString.Contains(ShapeStylePositionV) Then
                Return False
            End If
            ' 垂直相対位置：余白
            If Not styleString.Contains(ShapeStylePositionVRel) Then
                Return False
            End If
            ' 回転角：なし
            If styleString.Contains(ShapeStyleRotaion) Then
                Return False
            End If

            ' The fill's opacity attribute is compared as raw text, so ".5" passes, but "0.5" or
            ' "50%" fails.
            Dim fill As Fill = shape.Elements(Of Fill).FirstOrDefault()
            If fill Is Nothing Then
                Return False
            End If
            ' 半透明
            If Not ".5".Equals(fill.Opacity.InnerText) Then
                Return False
            End If

            ' The text path holds both the watermark string and the style that sets its font.
            Dim textPath As TextPath = shape.Elements(Of TextPath).FirstOrDefault()
            If textPath Is Nothing Then
                Return False
            End If
            ' 文字列
            If Not TargetText.Equals(textPath.String.InnerText) Then
                Return False
            End If
            ' Like the shape style, this string is searched by substring, so the order of
            ' properties and any extra entries do not matter.
            Dim styleTextPath As String = textPath.Style.InnerText
            ' フォント種類
            If Not styleTextPath.Contains(TextPathStyleFontFamily) Then
                Return False
            End If
            ' フォントサイズ
            If Not styleTextPath.Contains(TextPathStyleFontSize) Then
                Return False
            End If
            ' テキストの反転
            If Not styleTextPath.Contains(TextPathStyleFontVText) Then
                Return False
            End If
        Next

        ' This is reached only after every header part has passed all of the checks.
        Return True
    End Function
End Class
