' Checks a WordArt shape, found as the earliest AlternateContent in the body whose text contains
' TargetText. Its anchor must carry a WrapTopBottom child. Only when Mode is TestMode.Real, the
' first solid fill in its graphic must also use the RGB value "C00000".
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DrawingOpenXml = DocumentFormat.OpenXml.Drawing
Imports DrawingWordprocessingOpenXml = DocumentFormat.OpenXml.Drawing.Wordprocessing

''' <summary>
''' [3.20]課題01の検証クラスです.
''' 
''' 検証項目
''' (1)Wordアートが配置されていること
''' (2)Wordアートの折り返し解除が「上下」であること
''' (3)Wordアートの文字色が 赤(標準の色)の濃い赤に設定されていること
''' </summary>
Public Class Verifier3_20_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "キャンペーン🚙"

    Protected Overrides Function VerifyInner() As Boolean
        '(1)Wordアートが配置されていること

        Dim AlternateContent_1 As AlternateContent = Nothing
        For Each element In WorkDocument.Body.Descendants(Of AlternateContent)()
            If element.InnerText.Contains(TargetText) Then
                AlternateContent_1 = element
                Exit For
            End If
        Next
        If Nothing Is AlternateContent_1 Then
            Return False
        End If

        Dim anchor As DrawingWordprocessingOpenXml.Anchor = AlternateContent_1.Descendants(Of DrawingWordprocessingOpenXml.Anchor)().FirstOrDefault()
        '(2)Wordアートの折り返し解除が「上下」であること
        Dim wrapTopBottom As DrawingWordprocessingOpenXml.WrapTopBottom = anchor.Elements(Of DrawingWordprocessingOpenXml.WrapTopBottom)().FirstOrDefault()
        ' Only direct children of the anchor are looked at, so any other wrap type there fails
        ' this check.
        If Nothing Is wrapTopBottom Then
            Return False
        End If

        'Office2013PPにて指定不可(OpenXmlは存在するが値なし) 文字色を変更できない
        If Mode = TestMode.Real Then
            Dim [graphic] As DrawingOpenXml.Graphic = AlternateContent_1.Descendants(Of DrawingOpenXml.Graphic)().FirstOrDefault()
            Dim solidFill As DrawingOpenXml.SolidFill = [graphic].Descendants(Of DrawingOpenXml.SolidFill)().FirstOrDefault()
            '(3)Wordアートの文字色が 赤(標準の色)の濃い赤に設定されていること
            If Not "C00000".Equals(solidFill.RgbColorModelHex.Val.Value) Then
                Return False
            End If
        End If

        Return True

    End Function

End Class
