''' <summary>
''' スプレッドシート2.25.1の検証を行います。
''' </summary>
Public Class Verifier2_25_01
    Inherits Core.AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"
    ''' <summary>
    ''' {0} is the label from column D; for example a label X gives SUMIF(年代,"X",金額), and it is the
    ''' only formula accepted for that row.
    ''' </summary>
    Private Const ExpectedFormulaFormat As String = "SUMIF(年代,""{0}"",金額)"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim column As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("E")

        ' 結果の検証
        If Not IsSameFormula() Then
            ' IsSameFormula covers rows 2 to 5 of column E; E6 and E1 are checked separately
            ' below.
            Return False
        End If

        ' E6セルの値
        If Not IsSameString(work_sheet_index, 6, column, SheetIndexType.Document) Then
            ' Only this method checks E6; VerifyRealInner leaves it out, so for real data E6 may
            ' hold any value.
            Return False
        End If

        ' E1セルの値
        If Not IsSameString(work_sheet_index, 1, column, SheetIndexType.Document) Then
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
        ' The same checks as VerifyInner without the E6 comparison; the formula and E1 checks are
        ' unchanged.
        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim column As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("E")

        ' 結果の検証
        If Not IsSameFormula() Then
            Return False
        End If

        ' E1セルの値
        If Not IsSameString(work_sheet_index, 1, column, SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 数式が一致しているかを判断します。
    ''' </summary>
    Private Function IsSameFormula() As Boolean
        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim column As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("E")


        For row As Integer = 2 To 5
            ' The label comes from column D of the answer file, read with the work file's sheet
            ' index, and goes into the format; each row from 2 to 5 must match, or the method
            ' returns False at once.
            Dim era As String = AnswerDocument.GetCellValue(work_sheet_index, row, column - 1)
            If Not IsSameFormulaA1(work_sheet_index, row, column, New List(Of String) From {String.Format(ExpectedFormulaFormat, era)}, SheetIndexType.Document) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
