' Checks the style and placement of the second of two linked text boxes. It finds the earliest
' AlternateContent in the body containing TextboxText. It then looks in the paragraph right after
' the first box's anchoring paragraph for the first AlternateContent that holds a LinkedTextBox.
' Only that second box is tested: first its shape style references, then the horizontal and
' vertical position of its anchor. Each position must be relative to the margin and use a named
' alignment. The first mismatch returns False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DrawingOpenXml = DocumentFormat.OpenXml.Drawing
Imports DrawingWordprocessingOpenXml = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports Drawing14OpenXml = DocumentFormat.OpenXml.Office2010.Word.DrawingShape

''' <summary>
''' [03.19]課題01の検証クラスです.
''' 
''' 検証項目
''' (1)テキストボックスのスタイルが「枠線(オレンジ、アクセント2)」となっていること
''' (2)テキストボックスの位置が「基準に対する水平方向の相対位置」が「中央揃え」になっていること
''' (3)テキストボックスの位置が「基準に対する垂直方向の相対位置」が「上揃え」になっていること
''' </summary>
Public Class Verifier3_19_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TextboxText As String = "革靴のお手入れ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim AlternateContent_1 As AlternateContent = Nothing
        For Each element In WorkDocument.Body.Descendants(Of AlternateContent)()
            If element.InnerText.Contains(TextboxText) Then
                AlternateContent_1 = element
                Exit For
            End If
        Next
        If Nothing Is AlternateContent_1 Then
            Return False
        End If

        ' Walking upward from the content's parent gives the nearest enclosing paragraph, which is
        ' the one that anchors the box in the body.
        Dim p As Paragraph = AlternateContent_1.Ancestors(Of Paragraph)().FirstOrDefault()
        Dim index As Integer = WorkDocument.GetParagraphs().IndexOf(p)
        Dim nextP As Paragraph = WorkDocument.GetParagraphs()(index + 1)

        Dim AlternateContent_2 As AlternateContent = Nothing
        For Each element In nextP.Descendants(Of AlternateContent)()
            ' Boxes without a LinkedTextBox are skipped, so an unlinked box in the next paragraph
            ' is never chosen, even when it comes first.
            If element.Descendants(Of Drawing14OpenXml.LinkedTextBox)().Count() = 0 Then
                Continue For
            End If
            AlternateContent_2 = element
            Exit For
        Next
        If Nothing Is AlternateContent_2 Then
            Return False
        End If

        ' The style is read from the second, linked box, not from the box containing TextboxText.
        Dim [graphic] As DrawingOpenXml.Graphic = AlternateContent_2.Descendants(Of DrawingOpenXml.Graphic)().FirstOrDefault()
        ' All four style references must match: line and effect on Accent2, fill on Light1, and
        ' font on Dark1.
        Dim shapeStyle As Drawing14OpenXml.ShapeStyle = [graphic].Descendants(Of Drawing14OpenXml.ShapeStyle)().FirstOrDefault()

        '(1)テキストボックスのスタイルが「枠線(オレンジ、アクセント2)」となっていること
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

        Dim anchor As DrawingWordprocessingOpenXml.Anchor = AlternateContent_2.Descendants(Of DrawingWordprocessingOpenXml.Anchor)().FirstOrDefault()

        '(2)テキストボックスの位置が「基準に対する水平方向の相対位置」が「中央揃え」になっていること
        Dim horizontalPosition As DrawingWordprocessingOpenXml.HorizontalPosition = anchor.HorizontalPosition
        ' Both RelativeFrom and the alignment must match, so a box centered relative to the page
        ' or a column instead of the margin fails here.
        If horizontalPosition.RelativeFrom.Value <> DrawingWordprocessingOpenXml.HorizontalRelativePositionValues.Margin Then
            Return False
        End If
        ' InnerText of the align element is its text content, compared case-sensitively, so only
        ' the exact value "center" passes.
        If Not "center".Equals(horizontalPosition.HorizontalAlignment.InnerText) Then
            Return False
        End If

        '(3)テキストボックスの位置が「基準に対する垂直方向の相対位置」が「上揃え」になっていること
        Dim verticalPosition As DrawingWordprocessingOpenXml.VerticalPosition = anchor.VerticalPosition
        If verticalPosition.RelativeFrom.Value <> DrawingWordprocessingOpenXml.VerticalRelativePositionValues.Margin Then
            Return False
        End If
        ' Likewise only the exact text "top" passes, so a bottom or center vertical alignment
        ' fails even when it is relative to the margin.
        If Not "top".Equals(verticalPosition.VerticalAlignment.InnerText) Then
            Return False
        End If

        Return True

    End Function

End Class
