''' <summary>
''' スプレッドシート2.30.1の検証を行います。
''' </summary>
Public Class Verifier2_30_01
    Inherits Core.AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        For row As Integer = 9 To 67
            ' The same rows as in Verifier2_29_01, but compared with the flag set to True; any row
            ' that differs fails the whole check.
            If Not IsSameOutlineLevel(work_sheet_index, row, True, SheetIndexType.Document) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
