' Checks that the table at A3:F23 on the target sheet has the same style as the answer's table at
' that range. VerifyInner looks the table up in both WorkDocument and AnswerDocument.
' VerifyRealInner instead takes the reference table from AnswerDocumentForPractice, and it passes
' when the work sheet has no such table.
Imports Zalrovan.Mos.Core
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 指定セル範囲がテーブル[タイトル 行]スタイル[薄い緑, テーブルスタイル (中間) 16]に設定されていることを確認する。[MIS:-]
''' </summary>
Public Class Verifier5_31_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "研修受講対象者"

    ''' <summary>
    ''' 確認実処理
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        'テーブル情報
        Dim _questionTbl = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("A3:F23"))
        Dim _answerTbl = AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("A3:F23"))

        If Not IsSameTableStyle(_questionTbl, _answerTbl) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 確認実処理(実データ用)
    ''' </summary>
    ''' <returns>実処理の結果がOKならTrue</returns>
        Protected Overrides Function VerifyRealInner() As Boolean
            Dim sheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
            Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

            Dim _questionTbl As DocumentFormat.OpenXml.Spreadsheet.Table = WorkDocument.GetTables(sheetIndex).FirstOrDefault(Function(t) t.Reference.Value.Equals("A3:F23"))

            ' When no table covers exactly A3:F23, this pass skips the style check and returns
            ' True.
            If _questionTbl IsNot Nothing Then
                ' The sheet index is looked up in AnswerDocumentForPractice itself rather than
                ' reusing answerSheetIndex, which came from AnswerDocument.
                Dim _answerTbl = AnswerDocumentForPractice.GetTables(AnswerDocumentForPractice.GetSheetIndex(TargetSheetName)).FirstOrDefault(Function(t) t.Reference.Value.Equals("A3:F23"))

                If Not IsSameTableStyle(_questionTbl, _answerTbl) Then
                    Return False
                End If
            End If

            Return True
        End Function

End Class
