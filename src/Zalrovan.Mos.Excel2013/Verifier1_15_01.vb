' Checks that the work sheet holds exactly one two-cell-anchored picture that matches the answer's
' first one. The picture must start at the same cell, and its width and height must each be within
' 20% of the answer's. The byte length of the embedded image part must also be within 20%. The
' image is reached from the anchor's Picture through the blip embed id into the worksheet's
' DrawingsPart.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier
Imports Zalrovan.Mos.Core.SpreadsheetDocument
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports ShapeProperties = DocumentFormat.OpenXml.Drawing.Spreadsheet.ShapeProperties
Imports IO = System.IO

Public Class Verifier1_15_01
	Inherits AbstractSpreadsheetVerifier

#Region "定数"

       Private Const SheetIndex As Integer = 0

#End Region

#Region "検証処理"

       ''' <summary>
       ''' Zero or several anchors on the work sheet fail before any comparison.
       ''' </summary>
       Protected Overrides Function VerifyInner() As Boolean

		' 作業結果を取得
		Dim wPics As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor) = WorkDocument.GetTwoCellAncor(SheetIndex, False)

		' 作業結果に画像が1個配置されていなければ不正解
		If wPics Is Nothing OrElse wPics.Count <> 1 Then Return False

		' 正解結果を取得
		Dim aPics As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor) = AnswerDocument.GetTwoCellAncor(SheetIndex, False)

		' If the answer has no anchor, aPic is Nothing and IsSameImage returns False because wPic
		' is present.
		Dim wPic As DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor = wPics.ElementAtOrDefault(0)
		Dim aPic As DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor = aPics.ElementAtOrDefault(0)

		' 画像を比較
		If IsSameImage(wPic, aPic) Then Return True

		Return False

	End Function

#End Region

#Region "比較処理"

       Private Function IsSameImage(ByVal arg0 As DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor, ByVal arg1 As DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor) As Boolean

		' 両方ともない
		If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
           ' 片方がない
           If arg0 Is Nothing OrElse arg1 Is Nothing Then Return False

           ' Only the starting row and column of the anchor must match. Offsets and the end marker
           ' are not compared, so size is checked separately below.
           If Not arg0.FromMarker.RowId.InnerText = arg1.FromMarker.RowId.InnerText Then Return False
           If Not arg0.FromMarker.ColumnId.InnerText = arg1.FromMarker.ColumnId.InnerText Then Return False

           Dim wPic As DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture = arg0.Elements(Of DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture)().FirstOrDefault()
           Dim aPic As DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture = arg1.Elements(Of DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture)().FirstOrDefault()

           If wPic Is Nothing OrElse aPic Is Nothing Then Return False

           ' サイズ
           Dim wSp As ShapeProperties = wPic.Elements(Of ShapeProperties)().FirstOrDefault()
           Dim aSp As ShapeProperties = aPic.Elements(Of ShapeProperties)().FirstOrDefault()
           If wSp Is Nothing OrElse aSp Is Nothing Then Return False
           ' Extents are in EMUs. Cx is width and Cy is height, and each is allowed ±20% of the
           ' answer's value.
           If Not IsAllowValue(wSp.Transform2D.Extents.Cx.Value, aSp.Transform2D.Extents.Cx.Value, 20) Then Return False
           If Not IsAllowValue(wSp.Transform2D.Extents.Cy.Value, aSp.Transform2D.Extents.Cy.Value, 20) Then Return False

           Dim wStream As IO.Stream = GetImageStream(WorkDocument.GetWorkSheetPart(SheetIndex), wPic)
           Dim aStream As IO.Stream = GetImageStream(AnswerDocument.GetWorkSheetPart(SheetIndex), aPic)
           If wStream Is Nothing Then Return False
           ' File size serves as the image comparison. For example, an answer image of 50,000
           ' bytes accepts 40,000 to 60,000 bytes.
           If Not IsAllowValue(wStream.Length, aStream.Length, 20) Then Return False

           Return True

	End Function

       ''' <summary>
       ''' The answer value arg1 is the reference and the bounds are inclusive. For arg1 = 1000 and
       ''' 20%, minVal is 800 and maxVal is 1200, so 1200 passes and 1201 fails.
       ''' </summary>
       Private Function IsAllowValue(ByVal arg0 As Long, ByVal arg1 As Long, ByVal allowPercent As Integer) As Boolean
           Dim minVal As Double = arg1 * (100 - allowPercent) / 100
           Dim maxVal As Double = arg1 * (100 + allowPercent) / 100
           Return minVal <= arg0 AndAlso arg0 <= maxVal
       End Function

       Private Function GetImageStream(ByVal wsPart As WorksheetPart, ByVal pic As DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture) As IO.Stream
           ' The relationship id from the blip's embed attribute is resolved in the worksheet's
           ' DrawingsPart to the ImagePart holding the picture bytes.
           Dim id As String = pic.BlipFill.Blip.Embed.Value
           Dim imagePart As ImagePart = wsPart.DrawingsPart.GetPartById(id)
           Return imagePart.GetStream()
       End Function

#End Region

End Class
