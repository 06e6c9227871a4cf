' Checks the print settings of one sheet. The print area is compared with the answer first, then
' the page setup such as the scale, and both must match. A work sheet that cannot be found fails
' before either comparison runs.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_23_01クラス
''' </summary>
Public Class Verifier6_23_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "優勝集計"
    Private Const TargetDefinedName As String = "_xlnm.Print_Area"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Only the work index is guarded here; a negative value means the sheet is absent.
        If WorkSheetIndex < 0 Then
            Return False
        End If

        ' 6.23_01_印刷範囲の設定の値チェック
        ' ・印刷範囲の設定
        If IsSamePrintArea(WorkSheetIndex, AnswerSheetIndex) = False Then
            Return False
        End If

        ' ・拡大/縮小印刷
        ' ・ページ設定-倍率
        If IsSamePageSetup(WorkSheetIndex, AnswerSheetIndex) = False Then
            Return False
        End If

        Return True

    End Function
End Class
