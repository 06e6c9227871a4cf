' Checks the 優勝記録 sheet cell by cell. Cell A1 must first pass IsSameString. Then rows 4 through 34
' are walked and, inside each row, columns A through B, with every cell passed to IsSameString;
' the first False ends the check. VerifyInner and VerifyRealInner run identical steps, so both
' give the same result for the same document.
Imports Zalrovan.Mos.Core

''' <summary>
''' データの入力 2
''' 「優勝記録」シートのA4:A34、B4:B34の範囲に、解答用ファイルに入力されている全てのデータが含まれていること。
''' </summary>
Public Class Verifier6_02_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝記録"

    ''' <summary>
    ''' 確認する絶対座標の開始位置（左上）
    ''' </summary>
    Private Const RowStart As Integer = 4
    ''' <summary>
    ''' Together with RowStart, this fixes the top-left corner of the checked block at A4; RowEnd
    ''' and ColumnEndLetter close it at B34.
    ''' </summary>
    Private Const ColumnStartLetter As String = "A"

    ''' <summary>
    ''' 確認する絶対座標の終了位置（右下）
    ''' </summary>
    Private Const RowEnd As Integer = 34
    Private Const ColumnEndLetter As String = "B"

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' A1 is checked before the block, so a mismatch there fails without reading any of rows 4
        ' to 34.
        If Me.IsSameString(WorkSheetName, 1, "A") = False Then
            Return False
        End If

        ' sheet6
        ' 「優勝記録」シートのA4:A34、B4:B34の範囲に、解答用ファイルに入力されている全てのデータが含まれていること。
        Dim rowIndex As Integer = RowStart
        While rowIndex <= RowEnd
            ' The column bounds are recomputed inside the row loop because the inner loop advances
            ' columnStart, and it must restart at A for each row. With rows 4 to 34 and columns A
            ' to B, the loops visit 31 × 2 = 62 cells.
            Dim columnStart As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(ColumnStartLetter)
            Dim columnEnd As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(ColumnEndLetter)
            While columnStart <= columnEnd
                If Not Me.IsSameString(WorkSheetName, rowIndex, columnStart) Then
                    Return False
                End If
                columnStart += 1
            End While
            rowIndex += 1
        End While

        Return True
    End Function

    ''' <summary>
    ''' 指摘を無視した検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        ' As in VerifyInner, any False from IsSameString ends the check at once. Finishing both
        ' loops is the only way to reach True.
        If Me.IsSameString(WorkSheetName, 1, "A") = False Then
            Return False
        End If

        ' sheet6
        ' 「優勝記録」シートのA4:A34、B4:B34の範囲に、解答用ファイルに入力されている全てのデータが含まれていること。
        Dim rowIndex As Integer = RowStart
        While rowIndex <= RowEnd
            Dim columnStart As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(ColumnStartLetter)
            Dim columnEnd As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(ColumnEndLetter)
            While columnStart <= columnEnd
                If Not Me.IsSameString(WorkSheetName, rowIndex, columnStart) Then
                    Return False
                End If
                columnStart += 1
            End While
            rowIndex += 1
        End While

        Return True
    End Function

End Class
