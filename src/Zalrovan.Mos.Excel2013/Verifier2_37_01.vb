' Checks that the named sheet sits at sheet index 2 of the work workbook. The mistake check passes
' only while the workbook holds fewer than four sheets.
Imports Zalrovan.Mos.Core
Public Class Verifier2_37_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上記録5月"

    Protected Overrides Function VerifyInner() As Boolean
        Dim work_sheet_id As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' ワークシート"売上記録5月"が解答データの位置と一致するかを確認する
        If work_sheet_id <> 2 Then
            Return False
        End If

        Return True
    End Function


    Protected Overrides Function VerifyInnerMistake() As Boolean
        
        ' ワークシートの数が4未満であることを確認する
        If Not (4 > WorkDocument.GetSheets().Count()) Then
            Return False
        End If

        Return True
    End Function

End Class
