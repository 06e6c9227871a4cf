' Checks the print setup of the 研修受講対象者 sheet: the page orientation must match the answer's, and
' the work sheet alone must be set to fit to page.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

Public Class Verifier5_38_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName = "研修受講対象者"

    Protected Overrides Function VerifyInner() As Boolean

        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex = AnswerDocument.GetSheetIndex(TargetSheetName)

        '印刷時の向き（縦）
        If Not IsSamePageOrientation(sheetIndex, answerSheetIndex) Then
            Return False
        End If

        'シートを次のページ数に合わせて印刷
        If Not WorkDocument.IsFitToPage(sheetIndex) Then
            Return False
        End If

        Return True
    End Function

End Class
