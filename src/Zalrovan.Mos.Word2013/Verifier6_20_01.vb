' Compares diagram shapes between the work and answer documents. VerifyInner reads the single
' persisted diagram layout part, pairs shapes by position, and requires equal shape counts and
' equal heights. VerifyInnerMistake checks instead where the diagram's drawing sits: it must be in
' the body paragraph directly after the paragraph that holds a fixed sentence.
Imports System.Runtime.InteropServices
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System.Linq
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Packaging

Public Class Verifier6_20_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' データパートを取得する
        If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then
            Return False
        End If
        Dim dataPart1 = WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault
        Dim dataPart2 = AnswerDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.FirstOrDefault

        ' データの基本枠を取得する
        Dim shapeTree1 = dataPart1.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault
        If shapeTree1 Is Nothing Then
            Return False
        End If

        Dim shapeTree2 = dataPart2.RootElement.Elements(Of DocumentFormat.OpenXml.Office.Drawing.ShapeTree)().FirstOrDefault()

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
            ' Indexing a plain sequence with shape1(i) resolves to ElementAtOrDefault, so each
            ' pass walks the shape list again from its start, and shapes are matched purely by
            ' order.
            Dim transform1 = shape1(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
            Dim transform2 = shape2(i).Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D)().FirstOrDefault()
            ' Cy is the shape height in EMUs, so a diagram resized only in width still passes.
            If Not IsSameVal_OpenXmlSimpleType(transform1.Extents.Cy, transform2.Extents.Cy) Then
                Return False
            End If
        Next
        Return True
    End Function
    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' データパートを取得する
        If WorkDocument.Document.MainDocumentPart.DiagramPersistLayoutParts.Count <> 1 Then
            Return False
        End If

        ' The loop returns on the first drawing whose graphic holds diagram relationship ids, so
        ' only that first diagram drawing is judged; drawings without those ids are skipped.
        For Each workShape In WorkDocument.Document.MainDocumentPart.RootElement.Descendants(Of Drawing)()
            'グラフィックを取得する
            Dim workGraphic As DocumentFormat.OpenXml.Drawing.Graphic = workShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic)().FirstOrDefault()
            If workGraphic Is Nothing Then
                Continue For
            End If

            'テキスト枠を含むパラグラフを取得する
            Dim relationshipIds As RelationshipIds = workGraphic.Descendants(Of RelationshipIds).FirstOrDefault()
            If relationshipIds Is Nothing Then
                Continue For
            End If

            Dim workParagraph As Paragraph = workShape.Ancestors(Of Paragraph)().FirstOrDefault()

            '正解の時と同じテキストを調べる
            Dim workSelectedPrg As Paragraph = WorkDocument.GetParagraph("危機遺産リストに登録されると、国際的な協力を得て、修復のための財政的支援を申請することができます。", False, True, True)

            'テキスト枠直下のパラグラフを取得する
            Dim workSelectPrgIndex As Integer = WorkDocument.Body.Elements(Of Paragraph).IndexOf(workSelectedPrg)
            ' A negative index means the sentence was not found and gives Nothing, which fails
            ' below. For example, if the sentence is body paragraph index 4, the diagram must sit
            ' in index 5. Only direct body paragraphs are counted, so paragraphs inside tables are
            ' not indexed.
            Dim workAfterPrg As Paragraph = If(workSelectPrgIndex < 0, Nothing, WorkDocument.Body.Elements(Of Paragraph).ElementAt(workSelectPrgIndex + 1))

            If workParagraph Is Nothing Then
                Return False
            End If
            If workAfterPrg Is Nothing Then
                Return False
            End If

            Return workAfterPrg.Equals(workParagraph)
        Next

        Return False

    End Function

End Class
