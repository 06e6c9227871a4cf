' Checks cell E27 of the target sheet against the answer workbook in two steps, first its
' hyperlink and then its string, returning False at the first mismatch.
Imports Zalrovan.Mos.Core

''' <summary>
''' セルにハイパーリンクが設定されていることを確認します。[Check:-][MIS:+]
''' </summary>
Public Class Verifier5_23_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "修了テスト成績"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If Not IsSameCellHyperLink(sheetIndex, 27, "E", answerSheetIndex) Then
            Return False
        End If

        ' A matching link alone is not enough; the text in E27 must match the answer as well.
        If Not IsSameString(sheetIndex, answerSheetIndex, 27, "E", SheetIndexType.Document) Then
            Return False
        End If

        Return True
    End Function

End Class
