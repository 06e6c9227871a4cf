' Checks that a text box in the work document uses the theme background colour for its text, is
' placed at the bottom right of the margins, has a tx2 scheme-coloured outline and is a rectangle.
' VerifyInner picks a graphic data that holds a TextBoxInfo2 and climbs to its AlternateContent
' wrapper to read the anchor. It reads the text colours, outline and geometry from inside that
' graphic data. No answer document is used, because every expected value is a constant. The checks
' run in a fixed order and the first mismatch returns False.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Drawing

''' <summary>
''' Word2013 2.29.1 テキストボックスにテーマの背景を適用できている
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_29_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' ターゲットカラー
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ThemeColorName As String = "background1"
    ''' <summary>
    ''' ターゲットカラー値
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ColorValue As String = "FFFFFF"

    Public Sub New()
    End Sub

    Protected Overrides Function VerifyInner() As Boolean
        Dim tGraphicDatas = WorkDocument.GetGraphicDatas
        Dim tTextBoxInfoGraphicData As DocumentFormat.OpenXml.Drawing.GraphicData = Nothing
        Dim tTextBoxInfo2 As TextBoxInfo2 = Nothing

        ' Each graphic data holding a TextBoxInfo2 replaces the previous pick, so with several
        ' text boxes the last one in GetGraphicDatas order is the one checked.
        For Each tGraphicData In tGraphicDatas
            If tGraphicData.Descendants(Of TextBoxInfo2)().Count = 0 Then
                Continue For
            Else
                tTextBoxInfo2 = tGraphicData.Descendants(Of TextBoxInfo2).FirstOrDefault
                tTextBoxInfoGraphicData = tGraphicData
            End If
        Next


        ' The anchor is looked up under this AlternateContent, so a text box drawing that is not
        ' wrapped in one fails here.
        Dim tAlternateContents = tTextBoxInfoGraphicData.Ancestors(Of DocumentFormat.OpenXml.AlternateContent)
        If tAlternateContents.Count = 0 Then
            Return False
        End If
        Dim tAlternateContent = tAlternateContents.ElementAtOrDefault(0)

        'テーマの背景1の色が適用されている
        Dim tColor = tTextBoxInfo2.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Color)()

        If tColor.Count = 0 Then
            Return False

        End If
        ' Every w:color inside the text box content must carry both attributes, with themeColor
        ' "background1" and val "FFFFFF"; a single run coloured FFFFFF without the theme reference
        ' fails the whole check.
        For Each tColor2 In tColor
            If tColor2.ThemeColor Is Nothing Then
                Return False
            End If
            If tColor2.Val Is Nothing Then
                Return False
            End If
            If Not ThemeColorName.Equals(tColor2.ThemeColor.InnerText) Then
                Return False
            End If

            If Not ColorValue.Equals(tColor2.Val.InnerText) Then
                Return False
            End If
        Next

        ''テキストボックスが右下に配置されている

        Dim tXDrawingAnchors = tAlternateContent.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Anchor)()


        If tXDrawingAnchors.Count = 0 Then
            Return False
        End If
        ' Only the first wp:anchor under the AlternateContent is examined; an inline drawing has
        ' no anchor and fails above.
        Dim tXDrawingAnchor = tXDrawingAnchors.FirstOrDefault

        Dim tHorizontalPositions = tXDrawingAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalPosition)

        If tHorizontalPositions.Count = 0 Then
            Return False
        End If
        Dim tHorizontalPosition = tHorizontalPositions.FirstOrDefault

        'ユーザードキュメントの図の位置が指定された位置の相対参照が右の余白か
        If tHorizontalPosition.RelativeFrom Is Nothing OrElse Not "margin".Equals(tHorizontalPosition.RelativeFrom.InnerText) Then
            Return False

        End If

        Dim tHorizontalAlignments = tHorizontalPosition.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.HorizontalAlignment)

        If tHorizontalAlignments.Count = 0 Then
            Return False
        End If

        Dim tHorizontalAlignment = tHorizontalAlignments.FirstOrDefault
        ' InnerText of wp:align gives the alignment keyword, so only the exact lowercase "right"
        ' matches; a position given as an absolute offset has no align element and fails on the
        ' count above.
        If Not "right".Equals(tHorizontalAlignment.InnerText) Then
            Return False

        End If

        Dim tVerticalPositions = tXDrawingAnchor.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalPosition)


        If tVerticalPositions.Count = 0 Then
            Return False
        End If
        Dim tVerticalPosition = tVerticalPositions.FirstOrDefault

        'ユーザードキュメントの図の位置が指定された位置の相対参照が下の余白か
        If tVerticalPosition.RelativeFrom Is Nothing OrElse Not "margin".Equals(tVerticalPosition.RelativeFrom.InnerText) Then
            Return False

        End If

        Dim tVerticalAlignments = tVerticalPosition.Elements(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.VerticalAlignment)

       
        Dim tVerticalAlignment = tVerticalAlignments.FirstOrDefault
        If "bottom".Equals(tVerticalAlignment.InnerText) = False Then

            Return False
        End If

        'テキストボックスの枠線の色が適用されている
        Dim tShapePropertiesSchemeColors = tTextBoxInfoGraphicData.Descendants(Of SchemeColor)()

        If tShapePropertiesSchemeColors.Count = 0 Then
            Return False
        End If

        Dim tShapePropertiesSchemeColor = tShapePropertiesSchemeColors.FirstOrDefault

        ' The first a:schemeClr in document order under the graphic data is taken as the outline
        ' colour, so any scheme colour that appears earlier in the shape properties is the one
        ' tested.
        If "tx2".Equals(tShapePropertiesSchemeColor.Val.InnerText) = False Then
            Return False

        End If

        'テキストボックスの形状が四角形である
        Dim tShapePropertiesPresetGeometrys = tTextBoxInfoGraphicData.Descendants(Of PresetGeometry)()

        If tShapePropertiesPresetGeometrys.Count = 0 Then
            Return False
        End If

        Dim tShapePropertiesPresetGeometry = tShapePropertiesPresetGeometrys.FirstOrDefault
        ' Preset must be present, hold a parsed value, and equal "rect", the preset name of a
        ' plain rectangle; other shapes such as rounded rectangles fail.
        If tShapePropertiesPresetGeometry.Preset Is Nothing OrElse _
            tShapePropertiesPresetGeometry.Preset.HasValue = False OrElse "rect".Equals(tShapePropertiesPresetGeometry.Preset.InnerText) = False Then
            Return False

        End If

        Return True
    End Function


End Class
