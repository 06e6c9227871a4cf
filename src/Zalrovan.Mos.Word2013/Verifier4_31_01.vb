' Checks that the single diagram in the work document has the same shape heights as the diagram in
' the answer document. The work document must hold exactly one diagram persist-layout part. The
' first such part of each document is read, its shape tree is taken, and the shapes are paired by
' position. Shape counts must match before any pair is compared, and each pair is compared only on
' the height (Cy) of its first Transform2D extents, through IsSameVal_OpenXmlSimpleType.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Office.Drawing
Imports A = DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Core

Public Class Verifier4_31_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' <para>図 "変更前図形"となっていること。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '図が1つであることを確認
        If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count _
                <> 1 Then
            Return False
        End If

        '変更する図があることを確認
        Dim workDiargam As DiagramPersistLayoutPart = _
            WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts _
            .FirstOrDefault()
        ' Unlike the work part, the answer part and its shape tree are used without a Nothing
        ' check.
        Dim asDiargam As DiagramPersistLayoutPart = _
            AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts _
            .FirstOrDefault()
        If workDiargam Is Nothing Then
            Return False
        End If

        '図のサイズを確認
        Dim workShapes As ShapeTree = _
            workDiargam.RootElement.Elements(Of ShapeTree)() _
            .FirstOrDefault()
        If workShapes Is Nothing Then
            Return False
        End If
        Dim asShapes As ShapeTree = _
            asDiargam.RootElement.Elements(Of ShapeTree)() _
            .FirstOrDefault()

        Dim workShapeList As IEnumerable(Of Shape) = _
            workShapes.Elements(Of Shape)()
        Dim asShapeList As IEnumerable(Of Shape) = _
            asShapes.Elements(Of Shape)()
        Dim valueWork As Integer = workShapeList.Count
        Dim valueAnswer As Integer = asShapeList.Count
        If valueWork <> valueAnswer Then
            Return False
        End If
        ' Shapes are paired by index, so the same shapes in a different order fail. For example,
        ' with three shapes on each side and the second pair differing in Cy, the loop returns
        ' False at i = 1. Width (Cx) is never compared.
        For i As Integer = 0 To valueAnswer - 1
            Dim workTransform As A.Transform2D = _
                workShapeList(i).Descendants(Of A.Transform2D)() _
                .FirstOrDefault()
            Dim asTransform As A.Transform2D = _
                asShapeList(i).Descendants(Of A.Transform2D)() _
                .FirstOrDefault()
            If Not IsSameVal_OpenXmlSimpleType( _
            workTransform.Extents.Cy, asTransform.Extents.Cy) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
