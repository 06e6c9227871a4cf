' Compares the odd-page footer text of a named worksheet in the work file with the same sheet in
' the answer file. The work sheet must have a HeaderFooter with an OddFooter. Because InnerText is
' compared, the footer text including its formatting codes must match exactly.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.Linq
Imports Zalrovan.Mos.Core


''' <summary>ページフッターを設定するVerifier</summary>
Public Class Verifier1_37_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean

        '        ===============================
        ' 正解：文字列がコピーされたかをチェックする
        '        ===============================

        Dim workWorksheet As Worksheet = WorkDocument.GetWorkSheet("成績最優秀者（年間売上）")
        ' Only the first HeaderFooter child is read.
        Dim workHeaderFooter As HeaderFooter = workWorksheet.Elements(Of HeaderFooter)().FirstOrDefault()

        If workHeaderFooter Is Nothing Then

            Return False
        End If

        If workHeaderFooter.OddFooter Is Nothing Then

            Return False
        End If

        Dim verifyWorksheet As Worksheet = AnswerDocument.GetWorkSheet("成績最優秀者（年間売上）")
        Dim verifHeaderFooter As HeaderFooter = verifyWorksheet.Elements(Of HeaderFooter)().FirstOrDefault()

        Return workHeaderFooter.OddFooter.InnerText.Equals(verifHeaderFooter.OddFooter.InnerText)

    End Function
End Class
