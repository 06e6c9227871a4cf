' Checks that a worksheet with a fixed name was added as the second sheet of the work file.
' VerifyInner accepts a total of two or three sheets and reads the name at index SheetIndex of
' GetSheetNames. VerifyInnerMistake then requires cell A1 of that same sheet index to be empty, so
' any value in A1 fails.
Imports System.Linq
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DocumentFormat.OpenXml.Office2010.Word
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core

''' <summary>シート数を適切に設定できているかどうか検証するVerifier</summary>
Public Class Verifier2_04_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>作業シート名</summary>
    Private Const SheetName As String = "売上集計"

    ''' <summary>作業シートのインデックス</summary>
    Private Const SheetIndex As Integer = 1

    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （編集後エクセル）
    ''' ・シート数
    ''' ・シート名
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        '        =====================================
        ' 正解：2つ目としてシートを増やしているかをチェックする.
        '        =====================================
        If WorkDocument.GetSheets().Count <> 2 AndAlso WorkDocument.GetSheets().Count <> 3 Then

            Return False
        End If

        ' The name list is indexed from zero, so SheetIndex 1 selects the second sheet.
        Dim workSheetName As String = WorkDocument.GetSheetNames()(SheetIndex)
        If Not workSheetName.Equals(SheetName) Then

            Return False
        End If

        Return True
    End Function

    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （編集後エクセル）
    ''' ・シート数
    ''' ・シート名
    ''' </remarks>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        '        ========================================
        ' ミス：A1(1行目, 1列目) の値はデフォルトのままであること
        '        ========================================
        Dim cellValue As String = WorkDocument.GetCellValue(SheetIndex, 1, "A")
        ' Both Nothing and an empty string count as an untouched cell.
        If Not String.IsNullOrEmpty(cellValue) Then

            Return False
        End If

        Return True
    End Function
End Class
