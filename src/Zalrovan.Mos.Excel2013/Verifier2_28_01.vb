''' <summary>
''' スプレッドシート2.28.1の検証を行います。
''' </summary>
Public Class Verifier2_28_01
    Inherits Core.AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"
    Private Const TargetAddress As String = "E2:E5"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim column As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("E")

        ' E2:E5の条件付き書式
        If Not IsSameConditionalFormatting(work_sheet_index, TargetAddress) Then
            ' Only the conditional formatting on E2:E5 decides the result; cell values and cell
            ' styles are not checked.
            Return False
        End If

        Return True

    End Function

End Class
