''' <summary>
''' スプレッドシート2.29.1の検証を行います。
''' </summary>
Public Class Verifier2_29_01
    Inherits Core.AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"
    ''' <summary>
    ''' This is the range whose sort state is looked up in the work file after the outline and cell
    ''' checks.
    ''' </summary>
    Private Const TargetArea As String = "A9:J62"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' アウトラインレベルの検証
        For row As Integer = 9 To 67
            ' Outline levels are compared for rows 9 through 67 with the flag set to False;
            ' Verifier2_30_01 checks the same rows with True.
            If Not IsSameOutlineLevel(work_sheet_index, row, False, SheetIndexType.Document) Then
                Return False
            End If
        Next

        ' These rows are treated as total rows: across A to J, column H is compared as a formula
        ' and every other column as a string.
        Dim total_rows As New List(Of Integer) From {23, 48, 51, 66, 67}
        Dim h_col As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("H")

        ' 結果部分の検証
        For Each row In total_rows
            For col As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("A") To Core.SpreadsheetDocument.GetColumnNumberFromLetter("J")
                If col = h_col Then
                    ' Nothing is passed as the list of accepted formulas, as elsewhere in these
                    ' verifiers where no explicit formula is given.
                    If Not IsSameFormulaA1(work_sheet_index, row, h_col, Nothing, SheetIndexType.Document) Then
                        Return False
                    End If
                Else
                    If Not IsSameString(work_sheet_index, row, col, SheetIndexType.Document) Then
                        Return False
                    End If
                End If
            Next
        Next


        ' 件数部分の検証、数式のコピーの結果残っているか
        If Not IsSameString(work_sheet_index, 23, Core.SpreadsheetDocument.GetColumnNumberFromLetter("E"), SheetIndexType.Document) Then
            ' These calls check column E as a string and column H as a formula for the same five
            ' rows as total_rows.
            Return False
        End If
        If Not IsSameFormulaA1(work_sheet_index, 23, Core.SpreadsheetDocument.GetColumnNumberFromLetter("H"), Nothing, SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 48, Core.SpreadsheetDocument.GetColumnNumberFromLetter("E"), SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameFormulaA1(work_sheet_index, 48, Core.SpreadsheetDocument.GetColumnNumberFromLetter("H"), Nothing, SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 51, Core.SpreadsheetDocument.GetColumnNumberFromLetter("E"), SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameFormulaA1(work_sheet_index, 51, Core.SpreadsheetDocument.GetColumnNumberFromLetter("H"), Nothing, SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 66, Core.SpreadsheetDocument.GetColumnNumberFromLetter("E"), SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameFormulaA1(work_sheet_index, 66, Core.SpreadsheetDocument.GetColumnNumberFromLetter("H"), Nothing, SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 67, Core.SpreadsheetDocument.GetColumnNumberFromLetter("E"), SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameFormulaA1(work_sheet_index, 67, Core.SpreadsheetDocument.GetColumnNumberFromLetter("H"), Nothing, SheetIndexType.Document) Then
            Return False
        End If

        ' 並べ替えの検証
        Dim sortState As DocumentFormat.OpenXml.Spreadsheet.SortState = WorkDocument.GetSortState(work_sheet_index, TargetArea)

        ' If no sort state is recorded for A9:J62, no sort was saved for that range and the check
        ' fails.
        If sortState Is Nothing Then
            Return False
        End If

        Dim sortConditions As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.SortCondition) = sortState.Elements(Of DocumentFormat.OpenXml.Spreadsheet.SortCondition)()

        ' 条件が複数個ある場合を考慮する
        If sortConditions.Count <> 1 Then
            ' Exactly one sort condition is required; a two-key sort fails even if its first key
            ' is correct.
            Return False
        End If

        ' 任意のソートキー・方向が違う場合、
        If sortConditions.FirstOrDefault(Function(s) s.Descending Is Nothing AndAlso s.Reference.InnerText.StartsWith("E")) Is Nothing Then
            ' The condition must have no Descending attribute and a reference starting with E, for
            ' example E9:E62; an attribute written explicitly, even as false, is not Nothing and
            ' fails.
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' 実データにおいて、検証を実行します。
    ''' </summary>
    ''' <remarks>
    ''' 大半の問題において、実データに対する検証は、VerifyInner()メソッドの結果と同じですので、
    ''' その場合は、実装する必要はありません。<br/>
    ''' しかし、ひとつの問題に対して複数の解答パターンを許容する場合、GUID設定が複数個存在するといった場合など、
    ''' 両者の検証内容が異なる場合は、本メソッドをオーバーライドしてください。
    ''' </remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' For real data the outline, A to J and sort checks are skipped; E and H of the five total
        ' rows are compared as strings, so H is judged by its value rather than by its formula.
        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' 件数部分の検証、数式のコピーの結果残っているか
        If Not IsSameString(work_sheet_index, 23, "E", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 23, "H", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 48, "E", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 48, "H", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 51, "E", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 51, "H", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 66, "E", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 66, "H", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 67, "E", SheetIndexType.Document) Then
            Return False
        End If
        If Not IsSameString(work_sheet_index, 67, "H", SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function

End Class
