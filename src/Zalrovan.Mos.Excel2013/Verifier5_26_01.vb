' Verifies that the SmartArt graphic's type was changed by comparing its diagram data with the
' answer workbook's. The work sheet must hold exactly one diagram data part. Its points are
' compared in order with those of the answer's first part on point type, layout category and type,
' quick style category and type, colour type and colour category. Text and placement are not
' compared, and the first difference returns False.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Packaging

''' <summary>
''' SmartArtグラフィックの種類が正しく変更されていることを確認します。[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_26_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim diagramDatas As List(Of DiagramDataPart)
        Dim diagramDataModelRoot As DataModelRoot
        diagramDatas = WorkDocument.GetDiagramDataParts(sheetIndex)

        Dim diagramDatasInAnswer As List(Of DiagramDataPart)
        Dim diagramDataModelRootInAnswer As DataModelRoot
        diagramDatasInAnswer = AnswerDocument.GetDiagramDataParts(answerSheetIndex)

        'ダイヤグラム数チェック
        If diagramDatas.Count <> 1 Then Return False
        'ダイヤグラムモデル作成
        diagramDataModelRoot = diagramDatas.FirstOrDefault.DataModelRoot
        ' As in the work document, only the first answer part is read, and no count check is made
        ' on the answer side.
        diagramDataModelRootInAnswer = diagramDatasInAnswer.FirstOrDefault.DataModelRoot

        'ダイヤグラムの内容チェック
        Dim checkPointList = diagramDataModelRoot.PointList.Elements(Of Point).ToList
        Dim checkPointListInAnswer = diagramDataModelRootInAnswer.PointList.Elements(Of Point).ToList

        'チェック項目が合わない場合は後に進む必要がないので、ここで処理判定
        If Not checkPointList.Count = checkPointListInAnswer.Count Then
            Return False
        End If

        'Point単位の要素チェック
        For count As Integer = 0 To checkPointList.Count - 1
            Dim checkPoint = checkPointList(count)
            Dim checkPointInAnser = checkPointListInAnswer(count)

            ' The checks run in a fixed order (type, layout, quick style, then colour) and stop at
            ' the first property that differs.
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.Type, checkPointInAnser.Type) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.LayoutCategoryId, checkPointInAnser.PropertySet.LayoutCategoryId) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.LayoutTypeId, checkPointInAnser.PropertySet.LayoutTypeId) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.QuickStyleCategoryId, checkPointInAnser.PropertySet.QuickStyleCategoryId) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.QuickStyleTypeId, checkPointInAnser.PropertySet.QuickStyleTypeId) Then
                Return False
            End If
            ' ColorType is compared before ColorCategoryId, and both must match for every point,
            ' not just the first.
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.ColorType, checkPointInAnser.PropertySet.ColorType) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.ColorCategoryId, checkPointInAnser.PropertySet.ColorCategoryId) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
