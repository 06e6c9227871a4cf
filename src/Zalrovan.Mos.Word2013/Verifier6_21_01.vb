' Checks a diagram's shape texts against the answer and, separately, checks that none of a fixed
' set of texts remains as a paragraph. VerifyInner takes the single persisted diagram layout part
' from each document and requires the same number of shapes, with identical inner text at each
' position. VerifyInnerMistake passes only when GetParagraph finds none of the listed texts in the
' work document.
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System.Linq
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Drawing.Pictures

Public Class Verifier6_21_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Each entry is looked up with GetParagraph; finding any one of them makes VerifyInnerMistake
    ''' return False.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As New List(Of String) From
    {
        "世界遺産の危機",
        "自然災害や環境要因",
        "都市計画や観光開発",
        "武力紛争による破壊や略奪"
    }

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
            ' InnerText joins all the text beneath the shape, so text split across runs still
            ' matches as long as the combined string is equal; the comparison is ordinal and
            ' case-sensitive.
            Dim text1 = shape1(i).InnerText
            Dim text2 = shape2(i).InnerText
            If Not text1.Equals(text2) Then
                Return False
            End If
        Next
        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        For Each targetText In TargetTexts
            If WorkDocument.GetParagraph(targetText, False, True, True) IsNot Nothing Then
                Return False
            End If
        Next
        Return True

    End Function

End Class
