' Checks that the work document holds exactly one diagram graphic data, that its style matches the
' answer document's, and that its height matches the answer's. VerifyInner finds the diagram in
' WorkDocument and compares the UniqueId of the first diagram style part in each document's main
' part. It then goes from each diagram up to its Drawing and down to the wp:extent to compare
' heights. The first failed step returns False.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Wordprocessing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
''' <summary>
''' Word 2013 2.27.1 位置やサイズを指定して図をドキュメントに挿入できている
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_27_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' 対象のオブジェクトタイプを表す URI
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetObjectUri As String = "http://schemas.openxmlformats.org/drawingml/2006/diagram"
    ''' <summary>
    ''' 対象のオブジェクトのスタイルを示す URI
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetUniqueId As String = "urn:microsoft.com/office/officeart/2005/8/quickstyle/3d1"

    Public Sub New()
    End Sub


    Protected Overrides Function VerifyInner() As Boolean

        '対象のオブジェクトがユーザードキュメント内に1つだけ存在すること
        Dim tStartGraphicDatas = WorkDocument.Body. _
                                    Descendants(Of GraphicData).Where( _
                                        Function(g) TargetObjectUri.Equals(g.Uri.Value))

        ' Both zero matches and duplicate matches fail here, so the FirstOrDefault below on the
        ' work document resolves to that single diagram.
        If tStartGraphicDatas.Count <> 1 Then
            Return False
        End If

        Dim tStartGraphicData = WorkDocument.Body.Descendants(Of GraphicData).FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))

        If tStartGraphicData Is Nothing Then
            Return False
        End If
        ' The style is read from the first diagram style part of the main document part, not
        ' through the diagram's own relationships; the answer side is read the same way below.
        Dim tDiagramStylePart = WorkDocument.Document.MainDocumentPart.DiagramStyleParts.FirstOrDefault()

        Dim tStyleDefinition = tDiagramStylePart.StyleDefinition

        'ユーザードキュメントのオブジェクトに含まれるスタイル定義IDが、正解ドキュメントの定義に一致すること
        Dim tEndGraphicData = AnswerDocument.Body. _
                                    Descendants(Of GraphicData).FirstOrDefault(Function(g) TargetObjectUri.Equals(g.Uri.Value))

        Dim tEndDiagramStylePart = AnswerDocument.Document.MainDocumentPart.DiagramStyleParts.FirstOrDefault()

        Dim tEndStyleDefinition = tEndDiagramStylePart.StyleDefinition

        If Not IsSameVal_OpenXmlSimpleType(tStyleDefinition.UniqueId, tEndStyleDefinition.UniqueId) Then

            Return False
        End If

        'ユーザードキュメント図の大きさ
        Dim tStartDrawing = tStartGraphicData.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)().FirstOrDefault
        ' Extent Cy is the drawing height in EMUs (914400 per inch); Cx, the width, is never
        ' compared, so a diagram of the right height but any width passes.
        Dim tStartExtent = tStartDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent)().FirstOrDefault
        If tStartExtent Is Nothing Then
           return False
        End If

        '正解ドキュメント図の大きさ
        Dim tEndDrawing = tEndGraphicData.Ancestors(Of DocumentFormat.OpenXml.Wordprocessing.Drawing)().FirstOrDefault
        Dim tEndExtent = tEndDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent)().FirstOrDefault

        'オブジェクトの高さ
        If Not IsSameVal_OpenXmlSimpleType(tStartExtent.Cy, tEndExtent.Cy) Then

            Return False
        End If
        
        ' Reached only when the count, the style UniqueId and the height all agree.
        Return True
    End Function

End Class
