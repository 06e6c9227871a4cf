' Checks a text box in the answer document. It finds the first AlternateContent in the body whose
' text contains TextboxText, then reads the DrawingML shape style from its graphic and the VML
' inset from its fallback. Each check returns False at its first mismatch, and True comes back
' only when every check passes. Both the graphic and the VML fallback of the same AlternateContent
' are read, so the document must carry both forms.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DrawingOpenXml = DocumentFormat.OpenXml.Drawing
Imports Drawing14OpenXml = DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports VmlOpenXml = DocumentFormat.OpenXml.Vml
Imports System.Text.RegularExpressions

''' <summary>
''' [3.15]課題01の検証クラスです.
''' 
''' 検証項目
''' (1)テキストボックスが追加されていること
''' (2)テキストボックスのスタイルが「枠線(オレンジ、アクセント2)」となっていること。
''' (3)テキストボックスの内部の余白左、右が2mmであること。
''' 　単位付きの数値が、文字列にて指定可能なため、検証対象数値に単位(mm)の文字列を付加し検証する。
''' </summary>
Public Class Verifier3_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TextboxText As String = "革靴のお手入れ"
    ''' <summary>
    ''' Anchored at both ends, so the inset must be exactly "2mm,,2mm": left and right are 2mm, and
    ''' top and bottom are left empty.
    ''' </summary>
    Private Const TextboxInsetFormat As String = "^2mm,,2mm$"

    Protected Overrides Function VerifyInner() As Boolean

        '(1)テキストボックスが追加されていること
        Dim content As AlternateContent = Nothing
        ' Descendants walks in document order and the match is a substring test, so when several
        ' shapes contain the text, the earliest one is used.
        For Each element In WorkDocument.Body.Descendants(Of AlternateContent)()
            If element.InnerText.Contains(TextboxText) Then
                content = element
                Exit For
            End If
        Next
        If Nothing Is content Then
            Return False
        End If

        Dim [graphic] As DrawingOpenXml.Graphic = content.Descendants(Of DrawingOpenXml.Graphic)().FirstOrDefault()
        ' All four style references must match for the check to pass: line and effect on
        ' Accent2, fill on Light1, and font on Dark1.
        Dim shapeStyle As Drawing14OpenXml.ShapeStyle = [graphic].Descendants(Of Drawing14OpenXml.ShapeStyle)().FirstOrDefault()

        '(2)テキストボックスのスタイルが「枠線(オレンジ、アクセント2)」となっていること
        If shapeStyle.LineReference.SchemeColor.Val.Value <> DrawingOpenXml.SchemeColorValues.Accent2 Then
            Return False
        End If

        If shapeStyle.FillReference.SchemeColor.Val.Value <> DrawingOpenXml.SchemeColorValues.Light1 Then
            Return False
        End If

        If shapeStyle.EffectReference.SchemeColor.Val.Value <> DrawingOpenXml.SchemeColorValues.Accent2 Then
            Return False
        End If

        If shapeStyle.FontReference.SchemeColor.Val.Value <> DrawingOpenXml.SchemeColorValues.Dark1 Then
            Return False
        End If

        '(3)テキストボックスの内部の余白左、右が2mmであること
        'st=@inset val=" 2.54mm,0mm,2.54mm,0mm"
        'st=@inset val=" 2.54mm, , 2.54mm, "
        Dim fallback As AlternateContentFallback = content.Elements(Of AlternateContentFallback)().FirstOrDefault()
        Dim tb As VmlOpenXml.TextBox = fallback.Descendants(Of VmlOpenXml.TextBox)().FirstOrDefault()
        ' Worked case: "2mm,,2mm" passes. "2mm,0mm,2mm,0mm" fails because the pattern allows only
        ' three comma-separated fields. " 2mm,,2mm" fails on its leading space, since
        ' Regex.IsMatch does no trimming.
        If Not Regex.IsMatch(tb.Inset.Value, TextboxInsetFormat) Then
            Return False
        End If

        Return True

    End Function

End Class
