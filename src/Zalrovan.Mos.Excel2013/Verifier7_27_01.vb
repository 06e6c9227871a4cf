' Checks that the 注文数分析 sheet of the work file holds exactly one picture, placed, shaped and sized
' like the answer file's picture. VerifyInner compares the anchor's starting cell, the preset
' geometry and the extents. It then opens each image part through GetImageStream and lets
' IsAllowValue accept a byte length within 20 percent of the answer's.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet

Public Class Verifier7_27_01
  Inherits AbstractSpreadsheetVerifier

  Private Const TargetSheetName As String = "注文数分析"

  Protected Overrides Function VerifyInner() As Boolean
    Dim workSheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
    Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

    Dim workPictureList = WorkDocument.GetPictures(workSheetIndex)
    Dim answerPictureList = AnswerDocument.GetPictures(answerSheetIndex)
    '挿入されている図が1つだけであること
    If workPictureList.Count <> 1 Then
      Return False
    End If
    '挿入されている図の数が同じであること
    If workPictureList.Count <> answerPictureList.Count Then
      Return False
    End If
    ' The picture's parent is cast to a two-cell anchor, and only the From marker's column and row
    ' are compared. The picture must start in the same cell, but its offsets inside that cell and
    ' its end cell are not checked.
    Dim workTwoCellAnchor = CType(workPictureList.FirstOrDefault, OpenXmlElement).Parent
    Dim answerTwoCellAnchor = CType(answerPictureList.FirstOrDefault, OpenXmlElement).Parent
    '【比較①】ボタン全体が、ANSWER配置のセル範囲にあること
    If Not CType(answerTwoCellAnchor, DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor).FromMarker.ColumnId.InnerText.Equals(CType(workTwoCellAnchor, DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor).FromMarker.ColumnId.InnerText) Then
      Return False
    End If
    If Not CType(answerTwoCellAnchor, DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor).FromMarker.RowId.InnerText.Equals(CType(workTwoCellAnchor, DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor).FromMarker.RowId.InnerText) Then
      Return False
    End If
    '【比較②】図の種類が同一であること
    Dim workPicture = workPictureList.FirstOrDefault
    Dim answerPicture = answerPictureList.FirstOrDefault
    Dim workPresetGeometry = workPicture.ShapeProperties.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)
    Dim answerPresetGeometry = answerPicture.ShapeProperties.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)

    If IsExistEither(workPresetGeometry, answerPresetGeometry) Then
      Return False
    End If

    If Not IsSameVal_OpenXmlSimpleType(workPresetGeometry.Preset, answerPresetGeometry.Preset) Then
      Return False
    End If

    '【比較③】ボタンのサイズが同一であること
    Dim workTransform2D = workPicture.ShapeProperties.Transform2D
    Dim answerTransform2D = answerPicture.ShapeProperties.Transform2D

    If IsExistEither(workTransform2D, answerTransform2D) Then
      Return False
    End If

    If IsExistEither(workTransform2D.Extents, answerTransform2D.Extents) Then
      Return False
    End If

    ' Cx and Cy are the width and height in EMUs and must match exactly; unlike the image byte
    ' size below, no tolerance applies.
    If Not IsSameVal_OpenXmlSimpleType(workTransform2D.Extents.Cx, answerTransform2D.Extents.Cx) Then
      Return False
    End If
    If Not IsSameVal_OpenXmlSimpleType(workTransform2D.Extents.Cy, answerTransform2D.Extents.Cy) Then
      Return False
    End If

    Dim workImageStream = GetImageStream(WorkDocument.GetWorkSheetPart(workSheetIndex), workPicture)
    Dim answerImageStream = GetImageStream(AnswerDocument.GetWorkSheetPart(answerSheetIndex), answerPicture)
    '画像データの大きさが許容範囲(20%)以内であること
    If Not IsAllowValue(workImageStream.Length, answerImageStream.Length, 20) Then
      Return False
    End If

    Return True
  End Function

  ''' <summary>
  ''' ある画像のバイト数が、別の画像に対して、誤差の範囲内か
  ''' </summary>
  ''' <param name="arg0"></param>
  ''' <param name="arg1"></param>
  ''' <param name="allowPercent"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function IsAllowValue(ByVal arg0 As Long, ByVal arg1 As Long, ByVal allowPercent As Integer) As Boolean
    ' The bounds scale the answer's size. With arg1 = 1000 and allowPercent = 20, min is 800.0 and
    ' max 1200.0, so 1200 passes and 1201 fails; an answer of 0 bytes accepts only 0.
    Dim tmp_minValue = (arg1 * (100 - allowPercent)) / 100.0
    Dim tmp_maxValue = (arg1 * (100 + allowPercent)) / 100.0
    Return tmp_minValue <= arg0 AndAlso arg0 <= tmp_maxValue
  End Function
  ''' <summary>
  ''' 画像データストリームを取得する
  ''' </summary>
  ''' <param name="wsPart"></param>
  ''' <param name="pic"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function GetImageStream(ByVal wsPart As WorksheetPart, ByVal pic As Picture) As System.IO.Stream
    ' The blip's embed relationship id is resolved in the worksheet's drawings part. The part
    ' found there is cast to an image part, whose stream supplies the byte length for the size
    ' check.
    Dim rId As String = pic.BlipFill.Blip.Embed.Value
    Dim ipart As ImagePart = CType(wsPart.DrawingsPart.GetPartById(rId), ImagePart)
    Return ipart.GetStream
  End Function
End Class
