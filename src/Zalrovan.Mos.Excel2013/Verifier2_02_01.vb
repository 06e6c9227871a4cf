' Checks column best-fit flags on sheet index 0 of the work file through IsBestFitColumn.
' VerifyInner requires column C to be best-fit while its neighbours B and D are not, so widening
' extra columns fails. VerifyRealInner finds the column itself: it scans row 3 for the cell
' holding a fixed header text and requires that cell's column to be best-fit, so the header may
' sit in any column. When the row or the header cell is missing, the check fails.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DocumentFormat.OpenXml.Math
Imports System.Collections.Generic
Imports System.Linq
Imports Zalrovan.Mos.Core


''' <summary>列幅を適切に設定できているかどうか検証するVerifier</summary>
Public Class Verifier2_02_01
    Inherits AbstractSpreadsheetVerifier

    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （解答用エクセル）
    ''' ・列幅
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        '        ================================================
        ' 正解：変更を忘れている列が幅合わせされているかチェックする.
        '        ================================================
        If Not WorkDocument.IsBestFitColumn(0, "C") Then

            Return False
        End If

        If WorkDocument.IsBestFitColumn(0, "B") Then

            Return False
        End If

        If WorkDocument.IsBestFitColumn(0, "D") Then

            Return False
        End If

        Return True
    End Function

    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （編集後エクセル）（解答用エクセル）
    ''' ・列幅
    ''' </remarks>
    Protected Overrides Function VerifyRealInner() As Boolean
        '        ========================================
        ' 正解：商品名のセル幅に合わせているかをチェックする.
        '        ========================================

        Dim cells As IEnumerable(Of Cell) = WorkDocument.GetCells(0, 3)
        If cells Is Nothing Then
            Return False
        End If

        Dim srcCell As Cell = cells.FirstOrDefault(
            Function(c As Cell) As Boolean
                Return "商品名".Equals(WorkDocument.GetCellValue(c))
            End Function)

        If srcCell Is Nothing Then
            Return False
        End If

        ' Because the row is known to be 3 and column letters contain no digits, removing every 3
        ' leaves only the column letters; for example, E3 becomes E.
        Dim columnStr As String = srcCell.CellReference.Value.Replace(3.ToString(), String.Empty)


        '        ===============================================================================
        ' 正解：C列, D列, E列, F列いずれかを変更しているかチェックする.
        '        ===============================================================================
        If Not WorkDocument.IsBestFitColumn(0, columnStr) Then

            Return False
        End If

        Return True
    End Function

End Class
