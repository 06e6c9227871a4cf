' Compares the "heading 1" style of the work document with the answer document's. It checks the
' paragraph shading attributes (colour, fill, theme fill, tint, pattern), then the run spacing,
' Width element and font size. It stops at the first difference. The work style, its paragraph and
' run properties and its Spacing are null-checked; the answer side is read unchecked.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' 3-04-01 スタイル [見出し1] を変更し、新しいドキュメントでも使用可能にする
''' </summary>
''' <remarks></remarks>
Public Class Verifier3_04_01
    Inherits AbstractWordprocessingDocumentVerifier

#Region "■　定数宣言　■"
    ''' <summary>
    ''' The lookup uses the style name "heading 1", not a localised display name.
    ''' </summary>
    Private Const TargetStyleName As String = "heading 1"
#End Region

    Protected Overrides Function VerifyInner() As Boolean


        Dim wStyle As Style = MyBase.WorkDocument.GetStyleByName(TargetStyleName)

        If wStyle Is Nothing Then
            Return False
        End If

        Dim aStyle As Style = MyBase.AnswerDocument.GetStyleByName(TargetStyleName)

        Dim wParagraph As StyleParagraphProperties = wStyle.StyleParagraphProperties

        If wParagraph Is Nothing Then
            Return False
        End If

        Dim aParagraph As StyleParagraphProperties = aStyle.StyleParagraphProperties

        '指定されていた確認項目の確認開始

        ' 段落の網掛け
        Dim wShading As Shading = wParagraph.Shading
        ' Both styles must carry a Shading element, since its attributes are read directly.
        Dim aShading As Shading = aParagraph.Shading
        If Me.IsSameVal_OpenXmlSimpleType(wShading.Color, aShading.Color) = False Then
            Return False
        End If

        If Me.IsSameVal_OpenXmlSimpleType(wShading.Fill, aShading.Fill) = False Then
            Return False
        End If
        'テーマの塗りつぶし色
        If Me.IsSameVal_OpenXmlSimpleType(wShading.ThemeFill, aShading.ThemeFill) = False Then
            Return False
        End If

        ' The tint is compared as its attribute value, so it must equal the answer's tint exactly.
        If Me.IsSameVal_OpenXmlSimpleType(wShading.ThemeFillTint, aShading.ThemeFillTint) = False Then
            Return False
        End If

        If Me.IsSameVal_OpenXmlSimpleType(wShading.Val, aShading.Val) = False Then
            Return False
        End If

        ' 文字間隔
        Dim rProper As StyleRunProperties = wStyle.StyleRunProperties
        If rProper Is Nothing Then
            Return False
        End If

        Dim aRun As StyleRunProperties
        aRun = aStyle.StyleRunProperties

        Dim wSpacing As Spacing = rProper.Spacing
        If wSpacing Is Nothing Then
            Return False
        End If

        ' The answer run properties must contain Spacing; only the work side is null-checked.
        If Me.IsSameVal_OpenXmlSimpleType(wSpacing.Val, aRun.Spacing.Val) = False Then
            Return False
        End If

        ' GetFirstChild returns Nothing when the element is absent, and that Nothing is passed on
        ' to the comparer.
        Dim wWidth As Width = rProper.GetFirstChild(Of Width)()
        Dim aWidth As Width = aRun.GetFirstChild(Of Width)()

        If Me.IsSameVal_OpenXmlLeafElement(Of Width)(wWidth, aWidth) = False Then
            Return False
        End If

        ' フォントサイズ12ポイント
        Dim wFsize As FontSize = rProper.GetFirstChild(Of FontSize)()
        Dim aFsize As FontSize = aRun.GetFirstChild(Of FontSize)()
        If Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(wFsize, aFsize) = False Then
            Return False
        End If

        ' Passes only when shading, spacing, width and font size all match the answer.
        Return True


    End Function

End Class
