' Checks the picture on the 優勝集計 sheet against the answer file. VerifyInner requires exactly one
' picture on the work sheet and the same count on the answer sheet. It then compares the anchor's
' starting column and row, whether the transform and its extents are present, and finally the byte
' lengths of the embedded images. GetImageStream follows the picture's embed relationship id to
' its ImagePart through the sheet's DrawingsPart, and IsAllowValue accepts a length within a
' percentage band around the answer's.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports System.IO

''' <summary>
''' グラフィック要素の挿入 1
''' 「優勝集計」シートに画像が1点貼り付けられていること。
''' </summary>
Public Class Verifier6_09_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝集計"

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        Dim workPics As List(Of Spreadsheet.Picture) = Me.WorkDocument.GetPictures(sheetIndex)
        Dim answerPics As List(Of Spreadsheet.Picture) = Me.AnswerDocument.GetPictures(answerSheetIndex)

        ' 「優勝集計」シートに画像が1点貼り付けられていること
        If workPics.Count <> 1 Then
            Return False
        End If

        ' 必ず一枚のため、ない場合も不正解とする
        If workPics.Count <> answerPics.Count Then
            Return False
        End If

        ' The picture's parent is cast to TwoCellAnchor, whose FromMarker gives the top-left cell
        ' the picture is anchored to.
        Dim wAnchor As TwoCellAnchor = CType(workPics.FirstOrDefault().Parent, TwoCellAnchor)
        Dim aAnchor As TwoCellAnchor = CType(answerPics.FirstOrDefault().Parent, TwoCellAnchor)
        Dim wFrom As DocumentFormat.OpenXml.Drawing.Spreadsheet.MarkerType = CType(wAnchor.FromMarker, DocumentFormat.OpenXml.Drawing.Spreadsheet.MarkerType)
        Dim aFrom As DocumentFormat.OpenXml.Drawing.Spreadsheet.MarkerType = CType(aAnchor.FromMarker, DocumentFormat.OpenXml.Drawing.Spreadsheet.MarkerType)

        ' 開始座標不一致の場合
        If Not aFrom.ColumnId.InnerText.Equals(wFrom.ColumnId.InnerText) Then
            Return False
        End If

        If Not aFrom.RowId.InnerText.Equals(wFrom.RowId.InnerText) Then
            Return False
        End If

        Dim wPic As Spreadsheet.Picture = workPics.FirstOrDefault()
        Dim aPic As Spreadsheet.Picture = answerPics.FirstOrDefault()

        ' 大きさの検証
        Dim wxfr As Transform2D = wPic.ShapeProperties.Transform2D
        Dim axfr As Transform2D = aPic.ShapeProperties.Transform2D

        ' 位置情報がどちらか一方にしかなければ不正解
        If Me.IsExistEither(wxfr, axfr) Then
            Return False
        End If
        ' サイズがどちらか一方にしかなければ不正解
        If Me.IsExistEither(wxfr.Extents, axfr.Extents) Then
            Return False
        End If

        ' ファイルサイズの確認
        Dim wImg As Stream = Me.GetImageStream(Me.WorkDocument.GetWorkSheetPart(sheetIndex), wPic)
        Dim aImg As Stream = Me.GetImageStream(Me.AnswerDocument.GetWorkSheetPart(answerSheetIndex), aPic)
        ' An allowPercent of 20 means a ±20% band. For an answer image of 1000 bytes, a work image
        ' of 800 to 1200 bytes passes, while 1201 bytes fails.
        If IsAllowValue(wImg.Length, aImg.Length, 20) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 誤差を含め値を満たしているか
    ''' </summary>
    ''' <param name="arg0">入力値</param>
    ''' <param name="arg1">元となる値</param>
    ''' <param name="allowPercent">誤差パーセント</param>
    ''' <returns>入力値が元となる誤差許容範囲にあればTrue</returns>
    Private Function IsAllowValue(ByVal arg0 As Long, ByVal arg1 As Long, ByVal allowPercent As Integer) As Boolean
        ' The bounds are Doubles because / is floating-point division. With arg1 = 0, both bounds
        ' are 0, so only arg0 = 0 passes.
        Dim min As Double = (arg1 * (100 - allowPercent)) / 100
        Dim max As Double = (arg1 * (100 + allowPercent)) / 100

        ' Both ends of the band are inclusive.
        Return min <= arg0 AndAlso arg0 <= max
    End Function

    ''' <summary>
    ''' 画像が格納されているStreamを返す
    ''' </summary>
    Private Function GetImageStream(ByVal wsPart As WorksheetPart, ByVal pic As Spreadsheet.Picture) As Stream
        ' drawingポインタ
        Dim relationId As String = pic.BlipFill.Blip.Embed.Value

        ' The embed id is resolved in the DrawingsPart, because the image relationship belongs to
        ' the drawing rather than to the worksheet. CType throws if the part found is not an
        ' ImagePart.
        Dim imagePart As ImagePart = CType(wsPart.DrawingsPart.GetPartById(relationId), ImagePart)
        ' The caller reads only Length from the returned stream.
        Return imagePart.GetStream()
    End Function
End Class
