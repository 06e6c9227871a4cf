' Checks the size of the picture from the given file. The first Extents found under its drawing
' must have the same width as the answer's, and a height compared with a tolerance argument. Cx
' and Cy are in EMUs (12700 per point).
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Core

Public Class Verifier2_12_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用対象ファイル
    ''' </summary>
    Const FileName As String = "culture1_pic_bp.jpg"

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim dr1 As Drawing = MyBase.WorkDocument.GetDrawing(FileName)
        If dr1 Is Nothing Then Return False
        Dim ets As IEnumerable(Of Extents) = dr1.Descendants(Of Extents)
        ' Descendants returns an empty sequence rather than Nothing, so the Count test is what
        ' rejects a drawing with no Extents.
        If ets Is Nothing OrElse ets.Count = 0 Then Return False
        Dim et1 As Extents = ets.FirstOrDefault
        If et1 Is Nothing Then Return False

        Dim dr2 As Drawing = MyBase.AnswerDocument.GetDrawing(FileName)
        Dim ets2 As IEnumerable(Of Extents) = dr2.Descendants(Of Extents)
        Dim et2 As Extents = ets2.FirstOrDefault

        If Not MyBase.IsSameVal_OpenXmlSimpleType(et1.Cx, et2.Cx) Then Return False
        ' The extra argument 1000 is passed for the height only, so height is matched more loosely
        ' than width.
        If Not MyBase.IsSameVal_OpenXmlSimpleType(et1.Cy, et2.Cy, 1000) Then Return False

        Return True

    End Function
End Class
