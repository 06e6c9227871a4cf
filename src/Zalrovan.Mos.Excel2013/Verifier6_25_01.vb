' Checks that the chart title reads exactly the constant TargetGraphName. VerifyInner looks on the
' WorkSheetName sheet. VerifyRealInner tries the GraphSheetName sheet first and falls back to
' WorkSheetName. Both require exactly one plot area before IsSameGraphTitle reads the first chart.
' The title is compared with the fixed text, not with the answer workbook.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_25_01クラス
''' グラフタイトルの値チェック
''' </summary>
Public Class Verifier6_25_01
    Inherits AbstractSpreadsheetVerifier
    Private Const WorkSheetName As String = "優勝集計"
    Private Const TargetGraphName As String = "国別優勝回数と割合"
    Private Const GraphSheetName As String = "国別優勝回数グラフ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        ' 6.25_01_グラフタイトルの値チェック
        ' ・値: 国別優勝回数と割合

        If WorkSheetIndex < 0 Then
            Return False
        End If

        ' 円グラフの確認
        If WorkDocument.GetPlotAreas(WorkSheetIndex).Count() <> 1 Then
            Return False
        End If

        If IsSameGraphTitle(WorkSheetIndex) = False Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(GraphSheetName)

        ' Without a separate chart sheet, a chart embedded on the WorkSheetName sheet can still
        ' pass.
        If WorkSheetIndex < 0 Then
            WorkSheetIndex = WorkDocument.GetSheetIndex(WorkSheetName)
            If WorkSheetIndex < 0 Then
                Return False
            End If
        End If

        ' 円グラフの確認
        If WorkDocument.GetPlotAreas(WorkSheetIndex).Count() <> 1 Then
            Return False
        End If

        If IsSameGraphTitle(WorkSheetIndex) = False Then
            Return False
        End If

        Return True
    End Function
    Private Function IsSameGraphTitle(ByVal sheetIndex As Integer) As Boolean

        ' グラフタイトルの確認
        Dim chart As DocumentFormat.OpenXml.Drawing.Charts.Chart = WorkDocument.GetCharts(sheetIndex).FirstOrDefault()

        If chart.Title Is Nothing Then
            Return False
        End If
        If chart.Title.ChartText Is Nothing Then
            Return False
        End If

        Dim title As OpenXmlElement = chart.Title.ChartText
        ' Only the first text run is taken. A title split over two runs, such as one part in bold,
        ' fails even if the runs together read the target text.
        Dim text As Run = title.Descendants(Of Run).FirstOrDefault()

        If text Is Nothing Then
            Return False
        End If
        If text.Text Is Nothing Then
            Return False
        End If

        ' グラフタイトルが同じ
        If TargetGraphName.Equals(text.Text.InnerText) = False Then
            Return False
        End If
        Return True
    End Function

End Class
