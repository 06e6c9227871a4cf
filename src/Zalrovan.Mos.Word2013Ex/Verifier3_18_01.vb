' Checks a pair of linked text boxes. The first is the earliest AlternateContent in the body
' containing TextboxText. The second is searched only in the paragraph right after the one holding
' the first, and it must be an AlternateContent that contains a LinkedTextBox. The link is proven
' through the VML fallback: the first shape's textbox style names the id of the second box's VML
' shape via mso-next-textbox. Finally, the second box's drawing extent is compared against fixed
' width and height values.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DrawingOpenXml = DocumentFormat.OpenXml.Drawing
Imports DrawingWordprocessingOpenXml = DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports Drawing14OpenXml = DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports VmlOpenXml = DocumentFormat.OpenXml.Vml
Imports WordDrawing = DocumentFormat.OpenXml.Wordprocessing.Drawing
Imports System.Text.RegularExpressions

''' <summary>
''' [03.18]課題01の検証クラスです.
''' 
''' 検証項目
''' (1)縦書きのテキストボックスが追加されていること
''' (2)テキストボックスのサイズが自動調整されていること
''' (3)テキストボックスが連結されていること
''' (4)連結された2つめのテキストボックスが追加されていること
''' (5)2つめのテキストボックスのサイズが自動調整されていること
''' </summary>
Public Class Verifier3_18_01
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

        ' Ancestors starts at the parent and walks upward, so this is the body paragraph that
        ' anchors the first box, not a paragraph inside its text.
        Dim p As Paragraph = AlternateContent_1.Ancestors(Of Paragraph)().FirstOrDefault()
        Dim index As Integer = WorkDocument.GetParagraphs().IndexOf(p)
        ' The position comes from the list GetParagraphs returns, so the second box must sit in
        ' the very next paragraph of that list.
        Dim nextP As Paragraph = WorkDocument.GetParagraphs()(index + 1)

        Dim AlternateContent_2 As AlternateContent = Nothing
        For Each element In nextP.Descendants(Of AlternateContent)()
            If element.Descendants(Of Drawing14OpenXml.LinkedTextBox)().Count() = 0 Then
                Continue For
            End If
            AlternateContent_2 = element
            Exit For
        Next
        If Nothing Is AlternateContent_2 Then
            Return False
        End If

        Dim shapeDstination As VmlOpenXml.Shape = AlternateContent_1.Descendants(Of VmlOpenXml.Shape)().FirstOrDefault()
        Dim shapeLinkedTextBox As VmlOpenXml.Shape = AlternateContent_2.Descendants(Of VmlOpenXml.Shape)().FirstOrDefault()

        Dim idDstination As String = shapeDstination.Id.Value

        Dim vmlTextBox As VmlOpenXml.TextBox = shapeDstination.Elements(Of VmlOpenXml.TextBox)().FirstOrDefault()
        If Nothing Is vmlTextBox Then
            Return False
        End If

        Dim styleText As String = vmlTextBox.Style.Value
        ' The group takes everything after "#" up to the next semicolon. For a style
        ' "layout-flow:vertical;mso-next-textbox:#Box2;" it captures "Box2", which must then equal
        ' the second shape's Id.
        Dim m As Match = Regex.Match(styleText, "mso-next-textbox:#(?<msonexttextbox>[^;]*)[;]?")
        Dim msoNextTextBox As String = m.Groups("msonexttextbox").Value

        Dim id As String = shapeLinkedTextBox.Id.Value

        '(1)縦書きのテキストボックスが追加されていること
        '(3)テキストボックスが連結されていること
        If Not msoNextTextBox.Equals(id) Then
            Return False
        End If

        '(4)連結された2つめのテキストボックスが追加されていること
        Dim drawingElement As WordDrawing = AlternateContent_2.Descendants(Of WordDrawing)().FirstOrDefault()
        Dim drawingExtent As DrawingOpenXml.Wordprocessing.Extent = drawingElement.Descendants(Of DrawingOpenXml.Wordprocessing.Extent)().FirstOrDefault()

        '(2)テキストボックスのサイズが自動調整されていること
        If Not IsSameVal_OpenXmlSimpleType(Of Int64Value)(drawingExtent.Cx, New Int64Value(5724000L), 5000) Then
            Return False
        End If
        '(5)2つめのテキストボックスのサイズが自動調整されていること
        If Not IsSameVal_OpenXmlSimpleType(Of Int64Value)(drawingExtent.Cy, New Int64Value(2916000L), 5000) Then
            Return False
        End If

        Return True

    End Function

End Class
