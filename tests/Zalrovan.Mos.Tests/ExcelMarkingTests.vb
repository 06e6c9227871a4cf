Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml.Packaging
Imports Spreadsheet = DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Marking of Excel tasks as the program does it: the verifiers of a question come from
''' VerifierFactory, the saved work file is open in the Excel manager, and isSuccess compares it
''' with the model answer under Files\Answer\Test{Sort} (practice) or with the last answer file
''' there (real).
''' </summary>
Public Class ExcelMarkingTests

    ''' <summary>Marks the work file for task 1 of question sort-number in mode.</summary>
    Private Shared Function Mark(sort As Integer, number As Integer, mode As TestMode, write As Action(Of Boolean, String), done As Boolean) As Boolean
        AssemblyUtility.ProgramAssembly = GetType(Zalrovan.Mos.Excel2013.Verifier1_25_01).Assembly

        Dim answerFolder As String = Path.Combine(Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), "Files", "Answer", "Test" & sort)
        If Directory.Exists(answerFolder) Then Directory.Delete(answerFolder, True)
        Directory.CreateDirectory(answerFolder)
        write(True, Path.Combine(answerFolder, String.Format("e{0:00}-{1:00}.xlsx", sort, number)))
        Dim workFile As String = Path.Combine(Path.GetTempPath(), "mos-work-" & Guid.NewGuid().ToString("N") & ".xlsx")
        write(done, workFile)

        Dim data As New MosDataSet()
        Dim test As MosDataSet.TestRow = data.Test.AddTestRow("模擬テスト", sort, False, 1, "Real.xlsx", "件名", "内容")
        Dim question As MosDataSet.QuestionRow = data.Question.AddQuestionRow(test, data.QuestionGroup.AddQuestionGroupRow(test, "プロジェクト", 1), data.Genre.AddGenreRow("セル", 1), number)
        data.QuestionTask.AddQuestionTaskRow(question, 1, "タスク", "内容", 1)

        Dim result As Boolean = False
        ProgramThread.Run(
            Sub()
                OfficeManagerFactory.GetManagerByFileName(Path.GetFileName(workFile)).Open(workFile)
                Dim verifier As AbstractVerifier = VerifierFactory.GetVerifiers(question).Values.Single()
                result = verifier.isSuccess(question, New FileInfo(workFile), mode)
                OfficeManagerFactory.Quit()
            End Sub)
        Return result
    End Function

    ''' <summary>Marks the done and the untouched workbook in both modes; write(done, path) saves one.</summary>
    Private Shared Sub AssertDonePassesAndUntouchedFails(sort As Integer, number As Integer, write As Action(Of Boolean, String))
        For Each mode As TestMode In {TestMode.Practice, TestMode.Real}
            Assert.True(Mark(sort, number, mode, write, True), "done, " & mode.ToString())
            Assert.False(Mark(sort, number, mode, write, False), "untouched, " & mode.ToString())
        Next
    End Sub

    ''' <summary>A workbook with a first sheet and a second sheet to work on.</summary>
    Private Shared Function TwoSheets(ByRef second As IXLWorksheet) As XLWorkbook
        Dim workbook As New XLWorkbook()
        workbook.AddWorksheet("売上記録").Cell("A1").Value = "支店"
        second = workbook.AddWorksheet("売上集計")
        second.Cell("D1").Value = "年間売上金額"
        second.Cell("D2").Value = 1200
        second.Cell("D3").Value = 3400
        Return workbook
    End Function

    <Fact>
    Public Sub FormulaTaskPassesWithTheAverageFormula()
        ' 1-25: E2 on the second sheet holds AVERAGE(年間売上金額).
        AssertDonePassesAndUntouchedFails(1, 25,
            Sub(done, file)
                Dim sheet As IXLWorksheet = Nothing
                Using workbook As XLWorkbook = TwoSheets(sheet)
                    If done Then sheet.Cell("E2").FormulaA1 = "AVERAGE(年間売上金額)"
                    workbook.SaveAs(file)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DisplayedTextTaskPassesWithTheHeadingsAndTheShownAmounts()
        ' 1-03: practice compares the text D4:H17 shows (1,200 with the format, 1200 without),
        ' real compares the headings D3, E3 and G3.
        AssertDonePassesAndUntouchedFails(1, 3,
            Sub(done, file)
                Using workbook As New XLWorkbook()
                    Dim sheet As IXLWorksheet = workbook.AddWorksheet("売上記録")
                    sheet.Cell("D4").Value = 1200
                    If done Then
                        sheet.Cell("D3").Value = "金額"
                        sheet.Cell("E3").Value = "数量"
                        sheet.Cell("G3").Value = "担当"
                        sheet.Cell("D4").Style.NumberFormat.Format = "#,##0"
                    End If
                    workbook.SaveAs(file)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub NumberFormatTaskPassesWithTheThousandsSeparatorFormat()
        ' 1-27: E2:E3 on the second sheet show "#,##0_ ", the cells around them keep the standard style.
        AssertDonePassesAndUntouchedFails(1, 27,
            Sub(done, file)
                Dim sheet As IXLWorksheet = Nothing
                Using workbook As XLWorkbook = TwoSheets(sheet)
                    sheet.Cell("E1").Value = "平均"
                    sheet.Cell("E2").Value = 2300
                    sheet.Cell("E3").Value = 4500
                    If done Then sheet.Range("E2:E3").Style.NumberFormat.Format = "#,##0_ "
                    workbook.SaveAs(file)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CurrencyAndNumberFormatTaskChecksEveryAmountCell()
        ' 3-19: B6 shows a yen format and D9:F13 the thousands separator; amounts left in the
        ' standard format fail even with B6 done.
        AssertDonePassesAndUntouchedFails(3, 19,
            Sub(done, file)
                Using workbook As New XLWorkbook()
                    Dim sheet As IXLWorksheet = workbook.AddWorksheet("請求書")
                    sheet.Cell("B6").Value = 52000
                    sheet.Cell("B6").Style.NumberFormat.Format = """¥""#,##0_);\(""¥""#,##0\)"
                    sheet.Range("D9:F13").Value = 1200
                    If done Then sheet.Range("D9:F13").Style.NumberFormat.Format = "#,##0_ "
                    workbook.SaveAs(file)
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' Writes a workbook whose sheet holds a table of the same name, styled as the answer
    ''' (Medium9) when done and otherwise Light1.
    ''' </summary>
    Private Shared Function TableWorkbook(sheetName As String) As Action(Of Boolean, String)
        Return Sub(done, file)
                   Using workbook As New XLWorkbook()
                       Dim sheet As IXLWorksheet = workbook.AddWorksheet(sheetName)
                       sheet.Cell("A1").Value = "商品"
                       sheet.Cell("B1").Value = "価格"
                       sheet.Cell("A2").Value = "りんご"
                       sheet.Cell("B2").Value = 120
                       sheet.Range("A1:B2").CreateTable(sheetName).Theme = If(done, XLTableTheme.TableStyleMedium9, XLTableTheme.TableStyleLight1)
                       workbook.SaveAs(file)
                   End Using
               End Sub
    End Function

    <Fact>
    Public Sub TableStyleTaskPassesWithTheAnswersTableStyle()
        ' 3-07: the table 商品一覧 has the answer's table style.
        AssertDonePassesAndUntouchedFails(3, 7, TableWorkbook("商品一覧"))
        ' A column deleted and added again in Excel gets a new id; with no totals on either side
        ' the work table still has the answer's style.
        Assert.True(Mark(3, 7, TestMode.Practice,
            Sub(isAnswer, file)
                TableWorkbook("商品一覧")(True, file)
                If Not isAnswer Then
                    Using document As SpreadsheetDocument = SpreadsheetDocument.Open(file, True)
                        document.WorkbookPart.WorksheetParts.Single().TableDefinitionParts.Single().Table.TableColumns.Elements(Of Spreadsheet.TableColumn)().Last().Id = 3UI
                    End Using
                End If
            End Sub, False))
    End Sub

    <Fact>
    Public Sub ChartSheetTaskPassesWithTheChartSheetAfterItsWorksheet()
        ' 1-33: the chart sheet 支店別成績最優秀者人数グラフ follows the sheet 最高売上分析. ClosedXML
        ' writes worksheets only, so the chart sheet is added with the OpenXml SDK.
        AssertDonePassesAndUntouchedFails(1, 33,
            Sub(done, file)
                Using workbook As New XLWorkbook()
                    workbook.AddWorksheet("売上記録").Cell("A1").Value = "支店"
                    workbook.AddWorksheet("最高売上分析").Cell("A1").Value = "最優秀者人数"
                    workbook.SaveAs(file)
                End Using
                If Not done Then Return
                Using document As SpreadsheetDocument = SpreadsheetDocument.Open(file, True)
                    Dim workbookPart As WorkbookPart = document.WorkbookPart
                    Dim chartSheetPart As ChartsheetPart = workbookPart.AddNewPart(Of ChartsheetPart)()
                    Dim drawingsPart As DrawingsPart = chartSheetPart.AddNewPart(Of DrawingsPart)()
                    drawingsPart.WorksheetDrawing = New DocumentFormat.OpenXml.Drawing.Spreadsheet.WorksheetDrawing()
                    chartSheetPart.Chartsheet = New Spreadsheet.Chartsheet(
                        New Spreadsheet.ChartSheetViews(New Spreadsheet.ChartSheetView() With {.WorkbookViewId = 0UI}),
                        New Spreadsheet.Drawing() With {.Id = chartSheetPart.GetIdOfPart(drawingsPart)})
                    Dim sheets As Spreadsheet.Sheets = workbookPart.Workbook.Sheets
                    sheets.Append(New Spreadsheet.Sheet() With {
                        .Name = "支店別成績最優秀者人数グラフ",
                        .SheetId = CUInt(sheets.Count() + 1),
                        .Id = workbookPart.GetIdOfPart(chartSheetPart)})
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub TextTaskReadsTheCellTextWithoutItsReadings()
        ' 1-24: the branch names on the second sheet; text typed through the IME keeps its
        ' readings (rPh) in the shared string.
        AssertDonePassesAndUntouchedFails(1, 24,
            Sub(done, file)
                Using workbook As New XLWorkbook()
                    workbook.AddWorksheet("売上記録")
                    Dim sheet As IXLWorksheet = workbook.AddWorksheet("支店一覧")
                    Dim branches As String() = {"東京本店", "神戸支店", "名古屋支店", "大阪支店", "札幌支店", "横浜支店", "福岡支店"}
                    For row As Integer = 0 To branches.Length - 1
                        Dim text As IXLRichText = sheet.Cell(row + 4, 1).RichText
                        text.AddText(If(done, branches(row), "支店"))
                        text.Phonetics.Add("シテン", text.Text.Length - 2, text.Text.Length)
                    Next
                    workbook.SaveAs(file)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub SecondMarkingOfAQuestionOpensTheModelAnswerAgain()
        ' 2-20 in real mode reads the practice model answer; VerifierFactory keeps the verifier
        ' for the session, so もう一度 marks with the same one.
        Dim write As Action(Of Boolean, String) = TableWorkbook("売上集計")
        Assert.True(Mark(2, 20, TestMode.Real, write, True), "first")
        Assert.True(Mark(2, 20, TestMode.Real, write, True), "second")
    End Sub

End Class
