' Checks the work document's rectangle drawing with text against the answer document for
' wrap-through text wrapping and for the scheme colour of the shape's solid fill, including its
' luminance modulation and offset. Each property is read from the work drawing first, and a
' missing element there fails the check. Its value is then compared with the answer counterpart,
' found the same way. GetRectangleDrawing selects the drawing in both documents.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports A = DocumentFormat.OpenXml.Drawing

Public Class Verifier7_18_01
  Inherits AbstractWordprocessingDocumentVerifier
  Protected Overrides Function VerifyInner() As Boolean
    Dim workRectangle As Drawing = GetRectangleDrawing(WorkDocument)
    If workRectangle Is Nothing Then Return False

    Dim answerRectangle As Drawing = GetRectangleDrawing(AnswerDocument)

    '四角形の中にテキストボックスがある
    Dim workTextBoxContent As TextBoxContent = workRectangle.Descendants(Of TextBoxContent).FirstOrDefault
    If workTextBoxContent Is Nothing Then Return False

    'テキストを折り返す
    Dim workWrapThrough As A.Wordprocessing.WrapThrough = workRectangle.Descendants(Of A.Wordprocessing.WrapThrough).FirstOrDefault
    If workWrapThrough Is Nothing Then Return False
    Dim answerWrapThrough As A.Wordprocessing.WrapThrough = answerRectangle.Descendants(Of A.Wordprocessing.WrapThrough).FirstOrDefault
    ' WrapText compares which sides text may flow around, on top of requiring the wrap-through
    ' mode itself.
    If Not IsSameVal_OpenXmlSimpleType(workWrapThrough.WrapText, answerWrapThrough.WrapText) Then Return False

    'テキストの折り返し 一行にテキストが収まらないときに自動的にテキストを折り返す
    Dim workWrapPolygon As A.Wordprocessing.WrapPolygon = workWrapThrough.WrapPolygon
    ' The wrap polygon only has to exist; its points are not compared.
    If workWrapPolygon Is Nothing Then Return False

    '図のスタイル
    Dim workGraphic As A.Graphic = workRectangle.Descendants(Of A.Graphic).FirstOrDefault
    If workGraphic Is Nothing Then Return False
    Dim answerGraphic As A.Graphic = answerRectangle.Descendants(Of A.Graphic).FirstOrDefault

    ' 図の中のソリッドフィル（塗りつぶし）要素を取得
    Dim workSolidFill As A.SolidFill = workGraphic.Descendants(Of A.SolidFill).FirstOrDefault
    If workSolidFill Is Nothing Then Return False
    Dim answerSolidFill As A.SolidFill = answerGraphic.Descendants(Of A.SolidFill).FirstOrDefault
    'ソリッドフィル（塗りつぶし）要素の中のスキームカラーを取得
    Dim workSchemeColor As A.SchemeColor = workSolidFill.SchemeColor
    If workSchemeColor Is Nothing Then Return False
    Dim answerSchemeColor As A.SchemeColor = answerSolidFill.SchemeColor

    '色のアルファベット
    If workSchemeColor.Val.Value <> answerSchemeColor.Val.Value Then Return False

    Dim workLumMod As A.LuminanceModulation = workSchemeColor.Elements(Of A.LuminanceModulation).FirstOrDefault
    If workLumMod Is Nothing Then Return False
    Dim answerLumMod As A.LuminanceModulation = answerSchemeColor.Elements(Of A.LuminanceModulation).FirstOrDefault
    'Luminance Modulationのパーセンテージ
    If Not IsSameVal_OpenXmlLeafElement(workLumMod, answerLumMod) Then Return False

    Dim workLumOff As A.LuminanceOffset = workSchemeColor.Elements(Of A.LuminanceOffset).FirstOrDefault
    If workLumOff Is Nothing Then Return False
    Dim answerLumOff As A.LuminanceOffset = answerSchemeColor.Elements(Of A.LuminanceOffset).FirstOrDefault
    'Luminance Offsetのパーセンテージ  「背景１＋基本色２０％＝青＊」
    If Not IsSameVal_OpenXmlLeafElement(workLumOff, answerLumOff) Then Return False

    Return True

  End Function

  ''' <summary>
  ''' Returns the first drawing in the body that has a rectangle preset geometry and holds text
  ''' box content, or Nothing if there is none.
  ''' </summary>
  Private Function GetRectangleDrawing(ByVal document As WordprocessingDocument) As Drawing
    ' Returns the first drawing in document order that has both a rectangle preset and text box
    ' content.
    For Each drawing As Drawing In document.Body.Descendants(Of Drawing)
      'プリセット図形名取得
      Dim presetGeometry As A.PresetGeometry =
              drawing.Descendants(Of A.PresetGeometry)().Where(Function(p) p.Preset.Value = A.ShapeTypeValues.Rectangle).FirstOrDefault
      If presetGeometry Is Nothing OrElse Not drawing.Descendants(Of TextBoxContent).Any() Then
        Continue For
      End If
      Return drawing
    Next
    Return Nothing
  End Function
End Class
