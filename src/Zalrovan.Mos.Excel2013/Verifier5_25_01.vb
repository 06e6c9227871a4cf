' Verifies a SmartArt graphic on the target sheet by comparing its diagram data with the answer
' workbook's. The work sheet must hold exactly one diagram data part. Its points are compared
' point by point with the answer's first part on type, layout category and layout type, and on the
' text of every drawing run. Finally the sheet must hold exactly one graphic frame, anchored at
' B31. Any failing step returns False at once.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Packaging

''' <summary>
''' SmartArtグラフィックが作成されていることを確認します。[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_25_01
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
        ' Only the answer's first diagram data part serves as the reference, and its count is not
        ' checked.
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

            If Not IsSameVal_OpenXmlSimpleType(checkPoint.Type, checkPointInAnser.Type) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.LayoutCategoryId, checkPointInAnser.PropertySet.LayoutCategoryId) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(checkPoint.PropertySet.LayoutTypeId, checkPointInAnser.PropertySet.LayoutTypeId) Then
                Return False
            End If
            ' Runs are collected from all descendants of the point, so text nested at any depth is
            ' included.
            Dim runList = checkPoint.Descendants(Of Drawing.Run)
            Dim runListInAnswer = checkPointInAnser.Descendants(Of Drawing.Run)
            Dim runListCount = runList.Count
            Dim runListCountInAnswer = runListInAnswer.Count
            If Not runListCount = runListCountInAnswer Then
                Return False
            End If
            For runCount As Integer = 0 To runListCount - 1
                Dim texInRow = runList(runCount).InnerText
                Dim texInRowInAnswer = runListInAnswer(runCount).InnerText
                ' String.Equals here is an ordinal, case-sensitive comparison, so text that
                ' differs only by case or by trailing spaces fails.
                If Not texInRow.Equals(texInRowInAnswer) Then
                    Return False
                End If
            Next
        Next

        'グラフィック数チェック
        Dim graphicFrames = WorkDocument.GetGraphicFrames(sheetIndex)
        Dim graphicFramesInAnswer = AnswerDocument.GetGraphicFrames(answerSheetIndex)

        ' Frames are counted on the work sheet only, so a second frame fails the check even if the
        ' first one is correct.
        If Not graphicFrames.Count = 1 Then
            Return False
        End If

        '配置セルの座標チェック(B31)
        If Not IsSameCellAddress(CType(graphicFrames.FirstOrDefault.Parent, DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor), 31, "B") Then
            Return False
        End If

        Return True
    End Function

End Class
