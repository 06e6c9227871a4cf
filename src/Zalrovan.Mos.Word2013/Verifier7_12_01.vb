' Checks a diagram in the work document against the answer document by comparing shape heights,
' and as a mistake check tests where the diagram sits. VerifyInner requires exactly one diagram
' persisted-layout part in the work document, then compares the Cy extent of each shape in that
' part's shape tree with the shape at the same position in the answer. VerifyInnerMistake finds
' the first drawing that references diagram parts and passes only if its paragraph is the one
' immediately after a fixed heading paragraph.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports IP = DocumentFormat.OpenXml.Drawing.Pictures
Imports A = DocumentFormat.OpenXml.Drawing
Imports DW = DocumentFormat.OpenXml.Drawing.Wordprocessing

Imports Zalrovan.Mos.Core

''' <summary>
'''  図の縦幅を指定に合った大きさにしている
''' </summary>
Public Class Verifier7_12_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検証します。
    ''' </summary>
    ''' <returns>
    ''' 検証に失敗した場合にfalse、成功した場合にtrueを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' Zero or several layout parts fail before any shape is compared.
        If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then
            Return False
        End If

        Dim diagramPersistLayoutPart_work As DiagramPersistLayoutPart =
            WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault

        Dim diagramPersistLayoutPart_answer As DiagramPersistLayoutPart =
            AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault

        Dim shapeTree_work As DocumentFormat.OpenXml.Office.Drawing.ShapeTree =
            diagramPersistLayoutPart_work.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault

        If shapeTree_work Is Nothing Then
            Return False
        End If

        Dim shapeTree_answer As DocumentFormat.OpenXml.Office.Drawing.ShapeTree =
            diagramPersistLayoutPart_answer.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree).FirstOrDefault

        Dim shapes_Work As IEnumerable(Of DocumentFormat.OpenXml.Office.Drawing.Shape) =
            shapeTree_work.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)

        Dim shapes_Answer As IEnumerable(Of DocumentFormat.OpenXml.Office.Drawing.Shape) =
            shapeTree_answer.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)

        ' The counts must match because shapes are paired by index below.
        Dim shapeCount_Work As Integer = shapes_Work.Count()
        Dim shapeCount_Answer As Integer = shapes_Answer.Count()

        If shapeCount_Work <> shapeCount_Answer Then
            Return False
        End If

        For i As Integer = 0 To (shapeCount_Answer - 1)

            ' Shapes whose work-side text is empty are skipped, so only shapes that hold text have
            ' their height compared.
            If String.IsNullOrEmpty(shapes_Work(i).InnerText()) Then
                Continue For
            End If

            Dim transform2D_Work As DocumentFormat.OpenXml.Drawing.Transform2D =
                shapes_Work(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D).FirstOrDefault

            Dim transform2D_Answer As DocumentFormat.OpenXml.Drawing.Transform2D =
                shapes_Answer(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D).FirstOrDefault

            ' Cy is the height extent in EMUs (914400 per inch); the width Cx is not compared.
            If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.Int64Value)(
                transform2D_Work.Extents.Cy, transform2D_Answer.Extents.Cy) Then
                Return False
            End If

        Next

        Return True
    End Function


    ''' <summary>
    ''' 入力が適切か検証します。
    ''' </summary>
    ''' <returns>
    ''' 入力が適切な場合、true、
    ''' 不適切な場合、falseを返します。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        For Each drawing As DocumentFormat.OpenXml.Wordprocessing.Drawing In
            WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)

            Dim ghraphic As DocumentFormat.OpenXml.Drawing.Graphic =
                drawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic).FirstOrDefault

            ' Drawings without a Graphic, or below without diagram RelationshipIds, are skipped,
            ' so ordinary pictures do not decide the result.
            If ghraphic Is Nothing Then
                Continue For
            End If

            Dim relationshipids As DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds =
                ghraphic.Descendants(Of DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds).FirstOrDefault

            If relationshipids Is Nothing Then
                Continue For
            End If

            Dim paragraph_Work As DocumentFormat.OpenXml.Wordprocessing.Paragraph =
                drawing.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph).FirstOrDefault

            ' The heading paragraph does not depend on the drawing; it is looked up again on each
            ' pass through the loop.
            Dim paragraph_Work_REF As Paragraph =
                WorkDocument.GetParagraph("手編みセーターの基本手順", False, True, True)

            Dim paragraphs As IEnumerable(Of Paragraph) =
                WorkDocument.Body.Elements(Of Paragraph)

            Dim num As Integer =
                EnumerableExtensions.IndexOf(paragraphs,
                                             paragraph_Work_REF)

            ' A negative index means the heading was not found and gives Nothing; otherwise
            ' ElementAt(num + 1) takes the next direct body paragraph.
            Dim paragraph_Work_REF_Next As Paragraph =
                If(num < 0, Nothing, paragraphs.ElementAt(num + 1))

            If paragraph_Work Is Nothing OrElse
               paragraph_Work_REF_Next Is Nothing Then
                Return False
            End If

            ' The result is decided by the first diagram drawing found, and any later drawings are
            ' not examined.
            Return paragraph_Work_REF_Next.Equals(paragraph_Work)

        Next

        ' A work document with no diagram drawing fails the check.
        Return False
    End Function

End Class
