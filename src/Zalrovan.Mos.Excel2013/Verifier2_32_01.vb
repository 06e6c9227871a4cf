' Checks that the first chart on the sheet 売上集計 has a title whose text matches the answer file's
' title. The answer title is taken from the first run of the first paragraph in the title's rich
' text. The work chart is then checked for a missing chart, title text, rich text, paragraph or
' run, and any of these returns False before the two run texts are compared.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Core
Imports OpenXmlLibrary

Public Class Verifier2_32_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        '指定されたシートのIndexを取得
        Dim sheetIndex = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim workChart As Charts.Chart = WorkDocument.GetCharts(sheetIndex).FirstOrDefault
        Dim answerChart As Charts.Chart = AnswerDocument.GetCharts(sheetIndex).FirstOrDefault
        '解答ファイルのグラフタイトルを取得
        Dim answerTitle As Run = answerChart.Title.ChartText.RichText.GetFirstChild(Of Paragraph).GetFirstChild(Of Run)

        If workChart Is Nothing OrElse workChart.Title.ChartText Is Nothing _
        OrElse workChart.Title.ChartText.RichText Is Nothing Then Return False

        Dim workParagraph As Paragraph = workChart.Title.ChartText.RichText.Elements(Of Paragraph).FirstOrDefault
        If workParagraph Is Nothing Then Return False

        '作業ファイルのグラフタイトルを検証
        Dim workTitle As Run = workParagraph.Elements(Of Run).FirstOrDefault
        ' Only the first run is compared, so a title split across several runs is judged by its
        ' first run alone. The comparison is ordinal and case-sensitive.
        If workTitle Is Nothing OrElse Not CType(answerTitle.Text, OpenXmlLeafTextElement).InnerText.Equals(CType(workTitle.Text, OpenXmlLeafTextElement).InnerText) _
        Then Return False

        Return True
    End Function
End Class
