' Checks a diagram's size and colour choice against the answer document. VerifyInner first
' requires the single persisted diagram layout part to have the same number of shapes as the
' answer, each with the same width and height, in order. It then reads the first diagram colours
' part of each document and compares the colour transform category type. Finally it uses
' IsSameSchemaClrCount to compare the number of fill colours on the "node0" and "node1" style
' labels.
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_22_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' データパートを取得する
        If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then
            Return False
        End If
        Dim dataPart1 = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault
        Dim dataPart2 = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault

        ' データの基本枠を取得する
        If dataPart1 Is Nothing Then
            Return False
        End If
        Dim shapeTree1 = dataPart1.RootElement.Elements(Of Office.Drawing.ShapeTree)().FirstOrDefault()
        If shapeTree1 Is Nothing Then
            Return False
        End If

        Dim shapeTree2 = dataPart2.RootElement.Elements(Of Office.Drawing.ShapeTree)().FirstOrDefault()

        ' データをシェイプとして取得する
        Dim shape1 = shapeTree1.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()
        Dim shape2 = shapeTree2.Elements(Of DocumentFormat.OpenXml.Office.Drawing.Shape)()

        ' シェイプが出力されていることを確認する
        Dim count1 = shape1.Count
        Dim count2 = shape2.Count
        If count1 <> count2 Then
            Return False
        End If

        ' すべてのシェイプを比較する
        For i = 0 To count2 - 1
            Dim transform1 = shape1(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
            Dim transform2 = shape2(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
            ' Both extents must match for each shape: Cx is width and Cy is height in EMUs, so a
            ' shape changed in either direction fails.
            If Not IsSameVal_OpenXmlSimpleType(transform1.Extents.Cx, transform2.Extents.Cx) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(transform1.Extents.Cy, transform2.Extents.Cy) Then
                Return False
            End If
        Next

        ' Only the first colours part of each document is read, and the work document must have
        ' one.
        Dim workColorsPart = WorkDocument.Document.MainDocumentPart.DiagramColorsParts.FirstOrDefault()
        Dim answerColorsPart = AnswerDocument.Document.MainDocumentPart.DiagramColorsParts.FirstOrDefault()

        If workColorsPart Is Nothing Then
            Return False
        End If

        ' 色変更パーツを取得する
        Dim workTransform = workColorsPart.RootElement.Descendants(Of ColorTransformCategory)().FirstOrDefault()
        If workTransform Is Nothing Then
            Return False
        End If
        Dim answerTransform = answerColorsPart.RootElement.Descendants(Of ColorTransformCategory)().FirstOrDefault()

        ' 選択肢を確認する
        If Not IsSameVal_OpenXmlSimpleType(workTransform.Type, answerTransform.Type) Then
            Return False
        End If
        If Not IsSameSchemaClrCount(workColorsPart, answerColorsPart, "node0") Then
            Return False
        End If
        If Not IsSameSchemaClrCount(workColorsPart, answerColorsPart, "node1") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Finds, in each colours part, the style label whose name exactly equals the given string
    ''' (case-sensitive, after CStr on the attribute) and compares how many children its fill colour
    ''' list holds. Counting works because an Open XML element enumerates its child elements. For
    ''' example, a work list with three colour entries against an answer list with one returns
    ''' False; if either list is absent, the result is also False.
    ''' </summary>
    Private Function IsSameSchemaClrCount(workPart As DiagramColorsPart, answerPart As DiagramColorsPart, name As String) As Boolean
        Dim workLabel = workPart.RootElement.Descendants(Of ColorTransformStyleLabel).Where(Function(sl) name.Equals(CStr(sl.Name))).FirstOrDefault()
        Dim answerLabel = answerPart.RootElement.Descendants(Of ColorTransformStyleLabel).Where(Function(sl) name.Equals(CStr(sl.Name))).FirstOrDefault()

        Dim workScheme = workLabel.Elements(Of FillColorList)().FirstOrDefault()
        Dim answerScheme = answerLabel.Elements(Of FillColorList)().FirstOrDefault()
        If workScheme Is Nothing Then
            Return False
        End If
        If answerScheme Is Nothing Then
            Return False
        End If

        Return workScheme.Count = answerScheme.Count
    End Function

End Class
