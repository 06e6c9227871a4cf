' Checks that a named worksheet in the work workbook is followed directly by the first entry of
' its UnsupportedSheets collection, which the code treats as the chart sheet. VerifyInner also
' requires that entry to have a fixed name, while VerifyRealInner accepts any name; both run
' through Verify. The positions are compared as worksheet.Position + 1, so a worksheet at position
' 2 needs the entry at position 3.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq
Imports Zalrovan.Mos.Core


''' <summary>棒グラフを挿入するVerifier</summary>
Public Class Verifier1_33_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>作業シート名</summary>
    Private Const WorksheetName1 As String = "最高売上分析"

    Protected Overrides Function VerifyInner() As Boolean
        Return Verify(True)
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Return Verify(False)
    End Function

    ''' <summary>
    ''' 正否確認.
    ''' </summary>
    ''' <param name="hasGraphNameCheck">グラフタイトルの内容をチェックするならtrue.</param>
    Private Function Verify(hasGraphNameCheck As Boolean) As Boolean
        ' 「最高売上分析」シート
        Dim worksheet As Jp.Co.Sbs.OpenXmlLibrary.Excel.IXLWorksheet
        ' A lookup that throws is treated the same as a missing sheet.
        Try
            worksheet = WorkOfficeDocument.Worksheet(WorksheetName1)
        Catch ex As System.Exception
            Return False
        End Try

        ' 最高売上分析シートが存在しない
        If worksheet Is Nothing Then
            Return False
        End If

        ' 作業ファイル.
        Dim graphSheet As Jp.Co.Sbs.OpenXmlLibrary.Excel.XLWorkbook.UnsupportedSheet
        If WorkOfficeDocument.UnsupportedSheets.Count = 0 Then
            Return False
        Else
            ' Only the first unsupported sheet is considered, even when several exist.
            graphSheet = WorkOfficeDocument.UnsupportedSheets(0)
        End If

        '最優秀者人数確認。
        If hasGraphNameCheck Then
            If Not "支店別成績最優秀者人数グラフ".Equals(graphSheet.Name) Then
                Return False
            End If
        End If
        ' チャートシートの位置を確認.
        Return worksheet.Position + 1 = graphSheet.Position
    End Function

End Class
