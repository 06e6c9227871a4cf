' Checks that the named sheet is hidden in the work workbook. VerifyInnerMistake visits every
' other sheet and returns False as soon as one of them is not visible. IsNeedMistakeCheckAtReal is
' overridden to return True.
Imports Zalrovan.Mos.Core
Public Class Verifier2_39_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録5月"

    Protected Overrides Function VerifyInner() As Boolean
        Dim work_sheet_id As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        'ワークシート"売上記録5月"が非表示であることを確認する
        If WorkDocument.IsVisibleSheet(work_sheet_id) Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        'すべてのシートを表示しておらず、失敗する場合
        For Each sheet In WorkDocument.GetSheets()

            'シート名が目標シート名と一致する場合はチェックをスキップする
            If TargetSheetName.Equals(CStr(sheet.Name)) Then
                ' The target sheet is expected to be hidden, so it is left out of the visibility
                ' check.
                Continue For
            End If

            ' The index is looked up again by name, so IsVisibleSheet gets the same kind of index
            ' that VerifyInner passes it.
            Dim target_sheet_index As Integer = WorkDocument.GetSheetIndex(CStr(sheet.Name))

            ' 他のワークシートが表示されていることを確認する
            If Not WorkDocument.IsVisibleSheet(target_sheet_index) Then
                Return False
            End If
        Next
        Return True
    End Function

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property
End Class
