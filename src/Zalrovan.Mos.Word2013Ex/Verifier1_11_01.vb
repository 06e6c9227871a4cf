' Checks that the first VML shape in the work body is a text box whose style links it to the
' second VML shape. The link is read from the mso-next-textbox value in the text box style and
' compared with the second shape's Id. Fewer than two shapes, a missing TextBox child or a
' mismatched Id returns False.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.Word.DrawingShape
Imports DocumentFormat.OpenXml.Vml
Imports DocumentFormat.OpenXml.Vml.Office
Imports DocumentFormat.OpenXml.Vml.Wordprocessing
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core


Public Class Verifier1_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workShapes As IEnumerable(Of Vml.Shape) = WorkDocument.Body.Descendants(Of Vml.Shape)()
        If 2 > workShapes.Count Then
            'テキストボックスとシェイプの数が
            'vmlシェイプ2個から3個になることを意味する
            Return False
        End If

        ' In document order, the first shape is treated as the source text box and the second as
        ' the link target.
        Dim workTextboxes As Vml.Shape = workShapes(0)
        Dim workShape As Vml.Shape = workShapes(1)

        Dim apparentId As String = workTextboxes.Id.Value
        Dim workTextBox As Vml.TextBox = workTextboxes.Elements(Of Vml.TextBox).FirstOrDefault
        If workTextBox Is Nothing Then Return False

        Dim styleText As String = workTextBox.Style.Value
        ' Captures everything after "mso-next-textbox:#" up to the next semicolon; with no such
        ' entry the group value is empty, and the check then fails unless the target's Id is also
        ' empty.
        Dim gm As Match = Regex.Match(styleText, "mso-next-textbox:#(?<msonexttextbox>[^;]*)[;]?")
        Dim nextTextBoxId As String = gm.Groups("msonexttextbox").Value

        Dim shapeId As String = workShape.Id.Value
        ' Ordinal, case-sensitive comparison with the second shape's Id.
        If Not nextTextBoxId.Equals(shapeId) Then
            Return False
        End If

        Return True
    End Function

End Class
