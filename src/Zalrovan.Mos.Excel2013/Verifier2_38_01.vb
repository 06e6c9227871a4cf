' Compares cells A1 and J55 of the named sheet with the answer through the inherited IsSameString.
' VerifyInner finds the sheet by its name. VerifyRealInner uses the fixed document index 2
' instead, so its result does not depend on the sheet keeping that name.
Imports Zalrovan.Mos.Core
Public Class Verifier2_38_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録5月"

    Protected Overrides Function VerifyInner() As Boolean
        Dim work_sheet_id As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        'セルA1が解答データの値と一致するかをチェックする
        If Not IsSameString(work_sheet_id, 1, "A", SheetIndexType.Document) Then
            Return False
        End If

        'セルJ55が解答データの値と一致するかをチェックする
        If Not IsSameString(work_sheet_id, 55, "J", SheetIndexType.Document) Then
            Return False
        End If
        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        ' Fixed position used in place of the name lookup; both cell checks below read the sheet
        ' found at this index.
        Dim real_sheet_index As Integer = 2

        'セルA1が解答データの値と一致するかをチェックする
        If Not IsSameString(real_sheet_index, 1, "A", SheetIndexType.Document) Then
            Return False
        End If

        'セルJ55が解答データの値と一致するかをチェックする
        If Not IsSameString(real_sheet_index, 55, "J", SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function
End Class
