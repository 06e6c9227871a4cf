' Checks that rows 7 and 15 of the entry sheet were hidden without hiding their neighbours.
' VerifyInner requires both rows to be hidden. VerifyInnerMistake fails when row 6, any of rows 8
' to 14, or row 16 is hidden, so hiding the whole range 6 to 16 is caught. Rows outside 6 to 16
' are not inspected.
Option Explicit On
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

Public Class Verifier6_33_01
    Inherits AbstractSpreadsheetVerifier

    Private Const WorkSheetName As String = "2014年秋大会エントリー"

    ''' <summary>
    ''' This flag is fixed to True for the base class to read.
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim ワーク表SheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        If WorkDocument.IsHiddenRow(ワーク表SheetIndex, 6) Then
            '行６が非表示になっていた場合
            Return False
        End If

        For rowIndex As Integer = 8 To 14
            If WorkDocument.IsHiddenRow(ワーク表SheetIndex, rowIndex) Then
                '行８～１４が非表示になっていた場合
                Return False
            End If
        Next

        If WorkDocument.IsHiddenRow(ワーク表SheetIndex, 16) Then
            '行１６が非表示になっていた場合
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyInner() As Boolean

        Dim ワーク表SheetIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        '行７が非表示でない場合
        If Not WorkDocument.IsHiddenRow(ワーク表SheetIndex, 7) Then
            Return False
        End If

        '行１５が非表示でない場合
        If Not WorkDocument.IsHiddenRow(ワーク表SheetIndex, 15) Then
            Return False
        End If

        Return True
    End Function
End Class
