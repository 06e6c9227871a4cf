''' <summary>
''' スプレッドシート2.26.1の検証を行います。
''' </summary>
Public Class Verifier2_26_01
    Inherits Core.AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' Only E6 is checked; Nothing is passed where other verifiers give an explicit list of
        ' accepted formulas.
        Dim column As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("E")


        ' 数式コピーの検証
        If Not IsSameFormulaA1(work_sheet_index, 6, column, Nothing, SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function

End Class
