''' <summary>
''' スプレッドシート2.22.1の検証を行います。
''' </summary>
Public Class Verifier2_22_01
    Inherits Zalrovan.Mos.Core.AbstractSpreadsheetVerifier

    ''' <summary>
    ''' The sheet is looked up by this name in both the work and the answer workbook, so both files
    ''' must contain a sheet with exactly this name.
    ''' </summary>
    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        ' Each workbook gets its own index from its own sheet list, because the position of the
        ' sheet can differ between the work and answer files.
        Dim answer_sheet_index As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A9:J9のセル配置とフォント色
        For i As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("A") To Core.SpreadsheetDocument.GetColumnNumberFromLetter("J")
            ' Row index 8, columns A through J: the letters are turned into column numbers for the
            ' loop bounds, and each cell is checked for alignment and then font colour, stopping
            ' at the first mismatch.
            If Not IsSameCellAlignment(work_sheet_index, 8, i, answer_sheet_index) Then
                Return False
            End If

            If Not IsSameCellFontColor(work_sheet_index, 8, i, answer_sheet_index) Then
                Return False
            End If
        Next

        ' 行の塗りつぶしが外れている
        If WorkDocument.GetCellStyle(work_sheet_index, 7, Core.SpreadsheetDocument.GetColumnNumberFromLetter("A")) IsNot Nothing Then
            ' Only the work file is examined here: any style object on column A of rows 7 or 9
            ' fails the check, whatever the answer file holds.
            Return False
        End If

        If WorkDocument.GetCellStyle(work_sheet_index, 9, Core.SpreadsheetDocument.GetColumnNumberFromLetter("A")) IsNot Nothing Then
            Return False
        End If

        ' K列の書式
        If WorkDocument.GetCellStyle(work_sheet_index, 8, Core.SpreadsheetDocument.GetColumnNumberFromLetter("K")) IsNot Nothing Then
            ' Column K of row 8 must also carry no cell style, so formatting that spills past
            ' column J fails.
            Return False
        End If

        ' 8行目の書式
        Dim work = WorkDocument.GetRow(work_sheet_index, 8)
        ' The row objects are taken from both files so that the row-level style index can be
        ' compared, separately from the per-cell styles checked above.
        Dim exp = AnswerDocument.GetRow(answer_sheet_index, 8)
        If IsExistEither(work, exp) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(work.StyleIndex, exp.StyleIndex) Then
            Return False
        End If

        Return True
    End Function

End Class
