''' <summary>
''' スプレッドシート2.24.1の検証を行います。
''' </summary>
Public Class Verifier2_24_01
    Inherits Core.AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>
    ''' The doubled quotes put literal quotes into the formula; if the label cell holds X, the
    ''' expected text is COUNTIF(性別,"X").
    ''' </summary>
    Private Const ExpectedFormulaFormat As String = "COUNTIF(性別,""{0}"")"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim column As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("B")

        ' 数式の検証
        For row As Integer = 2 To 3
            ' The label is read from column A (B minus one) of the answer file, but with the work
            ' file's sheet index, so the sheet must sit at the same position in both files.
            Dim sex As String = AnswerDocument.GetCellValue(work_sheet_index, row, column - 1)
            If Not IsSameFormulaA1(work_sheet_index, row, column, New List(Of String) From {String.Format(ExpectedFormulaFormat, sex)}, SheetIndexType.Document) Then
                Return False
            End If
        Next

        ' B4セルの値
        If Not IsSameString(work_sheet_index, 4, column, SheetIndexType.Document) Then
            ' B4 is compared as a string, not as a formula.
            Return False
        End If

        Return True

    End Function

End Class
