' Compares diagram text between the work and answer documents through their persisted diagram
' layout parts. The work document must have exactly one such part. The shapes of each shape tree
' are paired by position; the shape counts must match. Within each pair, the number of DrawingML
' paragraphs and each paragraph's text must match, so the answer document supplies the expected
' text and order.
Imports Zalrovan.Mos.Core

Imports D = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Packaging
Imports O = DocumentFormat.OpenXml.Office.Drawing
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports SDD = DocumentFormat.OpenXml.Drawing.Diagrams

Public Class Verifier4_30_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then Return False
        Dim persistLayoutPart As P.DiagramPersistLayoutPart = _
            WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()
        Dim persistLayoutPart2 As P.DiagramPersistLayoutPart = _
            AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault()

        If persistLayoutPart Is Nothing Then Return False

        ' Only direct Shape children of the first ShapeTree are compared.
        Dim root As O.ShapeTree = _
            persistLayoutPart.RootElement.Elements(Of O.ShapeTree)().FirstOrDefault()
        If root Is Nothing Then Return False

        Dim root2 As O.ShapeTree = _
            persistLayoutPart2.RootElement.Elements(Of O.ShapeTree)().FirstOrDefault()

        Dim shapes As IEnumerable(Of O.Shape) = _
            root.Elements(Of O.Shape)()
        Dim shapes2 As IEnumerable(Of O.Shape) = _
            root2.Elements(Of O.Shape)()

        Dim shapeCount As Integer = shapes.Count()
        Dim shapeCount2 As Integer = shapes2.Count()
        If shapeCount <> shapeCount2 Then Return False

        ' Shapes are paired by index, so identical texts in a different shape order fail.
        For i As Integer = 0 To shapeCount2 - 1
            ' Descendants collects every DrawingML paragraph in the shape, including empty ones,
            ' so blank lines count toward the paragraph count.
            Dim ps As IEnumerable(Of D.Paragraph) = shapes(i).Descendants(Of D.Paragraph)
            Dim ps2 As IEnumerable(Of D.Paragraph) = shapes2(i).Descendants(Of D.Paragraph)
            Dim paraCount As Integer = ps.Count()
            Dim paraCount2 As Integer = ps2.Count()
            If paraCount <> paraCount2 Then Return False

            For j As Integer = 0 To paraCount - 1
                Dim text As String = ps(j).InnerText()
                Dim text2 As String = ps2(j).InnerText()
                ' String.Equals is ordinal and case-sensitive, and empty paragraphs compare as "",
                ' so their positions must also match.
                If Not text.Equals(text2) Then Return False
            Next
        Next

        Return True
    End Function

End Class
