' Checks the split-pane setup of the 研修受講対象者 sheet against the answer by comparing the first sheet
' view of each side. The pane's top-left cell is compared first, then each split position. A work
' split that differs from the answer is still accepted if it matches a fixed fallback: 4000 for
' the horizontal split and 1100 for the vertical split. Finally, the view itself must have no
' top-left cell, and the pane's top-left cell must lie in column I.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

Public Class Verifier5_39_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName = "研修受講対象者"

    Protected Overrides Function VerifyInner() As Boolean

        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        Dim worksheetW = WorkDocument.GetWorkSheetPart(sheetIndex).Worksheet
        Dim worksheetA = AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet

        Dim sheetViewsW = worksheetW.SheetViews
        Dim sheetViewsA = worksheetA.SheetViews

        ' Count here is the number of child elements each SheetViews element holds.
        If sheetViewsW.Count <> sheetViewsA.Count Then
            Return False
        End If

        '分割タブの設定
        Dim sheetViewW = sheetViewsW.Elements(Of SheetView)().FirstOrDefault()
        Dim sheetViewA = sheetViewsA.Elements(Of SheetView)().FirstOrDefault()

        If sheetViewW Is Nothing Then
            Return False
        End If

        If sheetViewW.Pane Is Nothing Then
            Return False
        Else
            If Not IsSameVal_OpenXmlSimpleType(sheetViewW.Pane.TopLeftCell, sheetViewA.Pane.TopLeftCell) Then
                Return False
            End If

            '垂直方向
            If Not IsSameVal_OpenXmlSimpleType(sheetViewW.Pane.HorizontalSplit, sheetViewA.Pane.HorizontalSplit, 100) Then
                ' This is reached only when the answer's split does not match, and gives the work
                ' value a second chance against this fixed value.
                Dim ans As DocumentFormat.OpenXml.DoubleValue = 4000.0
                If Not IsSameVal_OpenXmlSimpleType(sheetViewW.Pane.HorizontalSplit, ans, 100) Then
                    Return False
                End If
            End If

            '水平方向
            If Not IsSameVal_OpenXmlSimpleType(sheetViewW.Pane.VerticalSplit, sheetViewA.Pane.VerticalSplit, 100) Then
                Dim ans As DocumentFormat.OpenXml.DoubleValue = 1100.0
                If Not IsSameVal_OpenXmlSimpleType(sheetViewW.Pane.VerticalSplit, ans, 100) Then
                    Return False
                End If
            End If

            '分割された領域
            If sheetViewW.TopLeftCell IsNot Nothing Then
                Return False
            Else
                '列
                Dim cellAddressW = sheetViewW.Pane.TopLeftCell.Value
                ' The pattern takes the first run of non-digit characters, so a top-left cell of
                ' I12 gives I, while AI12 gives AI and fails.
                Dim columnW As String = Regex.Match(cellAddressW, "[^0-9]+").Value
                If Not "I".Equals(columnW) Then
                    Return False
                End If

            End If
        End If

        Return True
    End Function

End Class
