''' <summary>
''' スプレッドシート2.27.1の検証を行います。
''' </summary>
Public Class Verifier2_27_01
    Inherits Core.AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>
    ''' Any one of these three formats is accepted for each cell; it is a ReadOnly List because a
    ''' list cannot be a Const, and the doubled quotes are VB escapes, so the first entry reads
    ''' "¥"#,##0_);\("¥"#,##0\).
    ''' </summary>
    Private ReadOnly ExpectedNumberFormats As New List(Of String) From {"""¥""#,##0_);\(""¥""#,##0\)", """¥""#,##0_);[Red]\(""¥""#,##0\)", """¥""#,##0;[Red]""¥""#,##0"}

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim column As Integer = Core.SpreadsheetDocument.GetColumnNumberFromLetter("E")


        ' E2:E6の数値書式の検証
        For row As Integer = 2 To 6
            ' Each of E2 to E6 must match one of the accepted formats, and the first cell that
            ' does not ends the check.
            If Not IsSameCellStyle(work_sheet_index, row, column, ExpectedNumberFormats) Then
                Return False
            End If
        Next

        ' E1、E7、D2、F2セルが標準の数値書式であることの検証
        If Not WorkDocument.IsStandardCellStyle(work_sheet_index, 1, "E") Then
            ' The neighbouring cells E1, E7, D2 and F2 must keep the standard format, so a format
            ' applied beyond E2:E6 fails.
            Return False
        End If

        If Not WorkDocument.IsStandardCellStyle(work_sheet_index, 7, "E") Then
            Return False
        End If

        If Not WorkDocument.IsStandardCellStyle(work_sheet_index, 2, "D") Then
            Return False
        End If

        If Not WorkDocument.IsStandardCellStyle(work_sheet_index, 2, "F") Then
            Return False
        End If

        Return True

    End Function

End Class
