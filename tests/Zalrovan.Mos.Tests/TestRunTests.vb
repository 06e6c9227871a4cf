Imports System.Threading
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports Microsoft.Win32

''' <summary>
''' A test taken as the user takes it: StartTest copies the question file to the Documents folder
''' and opens it in Excel (the stand-in works on the file itself, so the test writes the user's
''' work into that file), then the test presses the command form's buttons and answers the
''' program's message boxes and result form while they are shown.
''' </summary>
Public Class TestRunTests

    ''' <summary>
    ''' Course number used in the folder name Test1 and in the question file names; with Sort = 1
    ''' and question 25 the file is e01-25.xlsx.
    ''' </summary>
    Private Const Sort As Integer = 1
    Private Const RealModeFileName As String = "模擬テスト1.xlsx"
    Private Const FixedFormatKey As String = "Software\Microsoft\Office\16.0\Common\FixedFormat"

    ''' <summary>Lists each question's answer method.</summary>
    Private Const AnswerMethodXslt As String =
        "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" &
        "<xsl:output method=""html"" encoding=""utf-8""/>" &
        "<xsl:template match=""/""><html><body><xsl:for-each select=""//AnswerMethod""><p><xsl:value-of select=""Contents""/></p></xsl:for-each></body></html></xsl:template>" &
        "</xsl:stylesheet>"

    Private Shared ReadOnly Property FilesFolder As String
        Get
            ' Files sits next to the running executable, the place where the program looks for
            ' question files, answers and result images.
            Return Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Files")
        End Get
    End Property

    ''' <summary>
    ''' A workbook with the sales sheet and the summary sheet; done lists the tasks carried out:
    ''' 3 (headings D3, E3, G3 and the amount shown as 1,200) and 25 (E2 averages 年間売上金額).
    ''' </summary>
    Private Shared Sub WriteWorkbook(file As String, ParamArray done As Integer())
        ' D4 always holds 1200. Done task 3 adds the headings and the #,##0 format, and done task
        ' 25 adds the E2 formula. With no numbers passed, the workbook is an untouched question
        ' file.
        Using workbook As New XLWorkbook()
            Dim sales As IXLWorksheet = workbook.AddWorksheet("売上記録")
            sales.Cell("D4").Value = 1200
            If done.Contains(3) Then
                sales.Cell("D3").Value = "金額"
                sales.Cell("E3").Value = "数量"
                sales.Cell("G3").Value = "担当"
                sales.Cell("D4").Style.NumberFormat.Format = "#,##0"
            End If
            Dim summary As IXLWorksheet = workbook.AddWorksheet("売上集計")
            summary.Cell("D1").Value = "年間売上金額"
            summary.Cell("D2").Value = 1200
            summary.Cell("D3").Value = 3400
            If done.Contains(25) Then summary.Cell("E2").FormulaA1 = "AVERAGE(年間売上金額)"
            workbook.SaveAs(file)
        End Using
    End Sub

    ''' <summary>
    ''' Test 1 of the Excel course with the given questions: the untouched question files and
    ''' real-mode file under Files\Workbook\Test1, the model answers under Files\Answer\Test1, and
    ''' the data set the menu hands to TestManager.
    ''' </summary>
    Private Shared Function Prepare(ByRef test As MosDataSet.TestRow, ParamArray numbers As Integer()) As MosDataSet
        ' Points the program at the Excel 2013 assembly, which supplies the verifiers and settings
        ' workers for the questions below.
        AssemblyUtility.ProgramAssembly = GetType(Zalrovan.Mos.Excel2013.Verifier1_25_01).Assembly
        ' A new result folder for each call, so ResultDataPath starts out absent; the abort test
        ' relies on it staying absent.
        Dim resultFolder As String = Path.Combine(Path.GetTempPath(), "mos-result-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(resultFolder)
        SettingUtility.Instance.ResultDatSavePath = resultFolder

        Dim workbookFolder As String = Path.Combine(FilesFolder, "Workbook", "Test" & Sort)
        Dim answerFolder As String = Path.Combine(FilesFolder, "Answer", "Test" & Sort)
        ' Deleting and recreating both folders drops question and answer files left by earlier
        ' tests, so only the files written here are present.
        For Each folder As String In {workbookFolder, answerFolder}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
            Directory.CreateDirectory(folder)
        Next
        Directory.CreateDirectory(Path.Combine(FilesFolder, "ResultImages"))
        ' The answer method file is rendered with this stylesheet; the practice test checks that
        ' the rendered file contains 解答25.
        File.WriteAllText(Path.Combine(FilesFolder, "AnswerMethod.xslt"), AnswerMethodXslt)
        ' The real-mode file is written untouched, so in real mode the user's work must be written
        ' into the copy.
        WriteWorkbook(Path.Combine(workbookFolder, RealModeFileName))

        Dim data As New MosDataSet()
        ' The question count is numbers.Length; the row is handed back through ByRef test, because
        ' TestContent needs it alongside the data set.
        test = data.Test.AddTestRow("模擬テスト 1", Sort, False, numbers.Length, RealModeFileName, "売上の集計", "売上記録を集計します。")
        Dim group As MosDataSet.QuestionGroupRow = data.QuestionGroup.AddQuestionGroupRow(test, "売上", 1)
        Dim genre As MosDataSet.GenreRow = data.Genre.AddGenreRow("数式", 1)
        For Each number As Integer In numbers
            ' Sort 1 and number 3 give e01-03.xlsx; the question file gets no tasks done, while
            ' the model answer gets both 3 and 25.
            Dim fileName As String = String.Format("e{0:00}-{1:00}.xlsx", Sort, number)
            WriteWorkbook(Path.Combine(workbookFolder, fileName))
            WriteWorkbook(Path.Combine(answerFolder, fileName), 3, 25)
            Dim question As MosDataSet.QuestionRow = data.Question.AddQuestionRow(test, group, genre, number)
            ' One task and one answer method for each question, with the number in their text, so
            ' the tests can tell which question's instructions are shown.
            data.QuestionTask.AddQuestionTaskRow(question, 1, "売上集計", "タスク" & number, 1)
            data.AnswerMethod.AddAnswerMethodRow(question, 1, 1, "解答" & number, Nothing)
        Next
        ' TestManager reads the tests from the data set given here, as it does for the data set
        ' the menu hands over.
        TestManager.Instance.DataSource = data
        Return data
    End Function

    ''' <summary>The work file: the copy of the question file the user works on.</summary>
    Private Shared ReadOnly Property WorkFile As FileInfo
        Get
            ' After the test ends this still names the last work file, so the tests can check that
            ' it was deleted.
            Return TestManager.Instance.CurrentTestContent.CurrentQuestionFile
        End Get
    End Property

    Private Shared ReadOnly Property OpenCommandForm As CommandForm
        Get
            ' SingleOrDefault gives Nothing once the test has closed the command form; the tests
            ' use this to check that the form is gone.
            Return Application.OpenForms.OfType(Of CommandForm)().SingleOrDefault()
        End Get
    End Property

    ''' <summary>Presses a button of the command form.</summary>
    Private Shared Sub Press(buttonName As String)
        ' Find searches nested controls too; Single fails the test unless exactly one control has
        ' that name.
        DirectCast(OpenCommandForm.Controls.Find(buttonName, True).Single(), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Presses a button of the command form while a timer hands each modal form the program
    ''' shows (message box, result form) to answer, which closes it as the user would.
    ''' </summary>
    Private Shared Sub PressAnswering(buttonName As String, answer As Action(Of Form))
        ' PerformClick runs the program's modal dialogs in a nested message loop, so this timer
        ' still ticks while they are shown. The Using disposes the timer only after Press returns,
        ' which is when the last dialog has closed.
        Using timer As New System.Windows.Forms.Timer() With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    ' The list is copied first, because answering a form closes it and changes
                    ' OpenForms while the loop runs.
                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        ' Only shown modal forms are answered; the command and instructions forms
                        ' are not modal, so the timer leaves them alone.
                        If form.Modal AndAlso form.Visible Then answer(form)
                    Next
                End Sub
            timer.Start()
            Press(buttonName)
        End Using
    End Sub

    ''' <summary>Answers a message box with Yes.</summary>
    Private Shared Sub Yes(form As Form)
        ' Setting DialogResult on a modal form closes it, and ShowDialog returns Yes to the
        ' program, as if the user had pressed that button.
        form.DialogResult = DialogResult.Yes
    End Sub

    ''' <summary>Lets the program's timers run for a while, as its message loop does.</summary>
    Private Shared Sub Pump(seconds As Double)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.Elapsed.TotalSeconds < seconds
            ' DoEvents lets the program's timers and paints run; the 20 ms sleep keeps the wait
            ' from spinning the CPU.
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    Private Shared Function ReadFixedFormat() As Object
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(FixedFormatKey)
            ' Nothing when the key or the value is absent.
            Return If(key Is Nothing, Nothing, key.GetValue("ViewFixedFormat"))
        End Using
    End Function

    <Fact>
    Public Sub PracticeMarksEachQuestionAndGoesOnToTheNextUntilTheLast()
        ProgramThread.Run(
            Sub()
                Dim test As MosDataSet.TestRow = Nothing
                ' Questions in the order 25 then 3, so the first one passes and the second fails.
                Dim data As MosDataSet = Prepare(test, 25, 3)
                Dim content As New TestContent(TestMode.Practice, test, data)
                Dim finished As TestContent = Nothing
                ' The handler captures the finished content, so the test can check that
                ' TestFinished fired with the same object it started.
                Dim onFinished As TestManager.TestFinishedEventHandler = Sub(testContent) finished = testContent
                Dim marks As New List(Of Boolean)
                Dim markNext As Action(Of Form) =
                    Sub(form)
                        Dim markResult As MarkResultForm = DirectCast(form, MarkResultForm)
                        ' A question counts as passed only when every task row on the result form
                        ' succeeds; NextButton then moves to the next question or ends the test.
                        marks.Add(markResult.TestResultRows.All(Function(row) row.IsSuccess))
                        DirectCast(markResult.Controls.Find("NextButton", True).Single(), Button).PerformClick()
                    End Sub
                AddHandler TestManager.Instance.TestFinished, onFinished
                Try
                    TestManager.Instance.StartTest(content)
                    ' Practice mode opens the first question, 25, so its task text appears in the
                    ' instructions file.
                    Assert.Contains("タスク25", File.ReadAllText(FileUtility.GetInstructionsFileInfo().FullName))
                    Assert.Contains("解答25", File.ReadAllText(FileUtility.GetAnswerMethodFileInfo().FullName))

                    ' Question 25 done, question 3 left as it was.
                    WriteWorkbook(WorkFile.FullName, 25)
                    PressAnswering("FinishButton", markNext)
                    ' After marking, the index moves from 0 to 1 and the work file is now the copy
                    ' of question 3's file.
                    Assert.Equal(1, content.CurrentQuestionIndex)
                    Assert.Equal("e01-03.xlsx", WorkFile.Name)
                    PressAnswering("FinishButton", markNext)
                Finally
                    ' Removed in Finally, so a failure does not leave this handler on the shared
                    ' TestManager for later tests.
                    RemoveHandler TestManager.Instance.TestFinished, onFinished
                End Try

                ' Question 25 passes and the untouched question 3 fails. Practice mode also
                ' deletes the work file, closes the command form and stores no result.
                Assert.Equal({True, False}, marks.ToArray())
                Assert.Same(content, finished)
                Assert.Null(OpenCommandForm)
                Assert.False(File.Exists(WorkFile.FullName))
                Assert.Empty(data.TestResult)
            End Sub)
    End Sub

    <Fact>
    Public Sub RealTestMarksEveryQuestionAndSavesTheResultWithTheWorkFile()
        ProgramThread.Run(
            Sub()
                Dim test As MosDataSet.TestRow = Nothing
                Dim data As MosDataSet = Prepare(test, 25, 3)
                Dim content As New TestContent(TestMode.Real, test, data)
                Dim finished As TestContent = Nothing
                Dim onFinished As TestManager.TestFinishedEventHandler = Sub(testContent) finished = testContent
                AddHandler TestManager.Instance.TestFinished, onFinished
                Try
                    TestManager.Instance.StartTest(content)
                    ' Real mode opens one work file, the real-mode file, for all questions, and
                    ' the instructions show the test's subject.
                    Assert.Equal(RealModeFileName, WorkFile.Name)
                    Assert.Contains("売上の集計", File.ReadAllText(FileUtility.GetInstructionsFileInfo().FullName))

                    WriteWorkbook(WorkFile.FullName, 25)
                    ' In real mode the finish button asks for confirmation first; Yes goes on to
                    ' mark every question at once.
                    PressAnswering("FinishButton", AddressOf Yes)
                Finally
                    RemoveHandler TestManager.Instance.TestFinished, onFinished
                End Try

                Assert.Same(content, finished)
                Dim result As MosDataSet.TestResultRow = data.TestResult.FindByTestResultId(content.TestResultId)
                ' One question right out of two gives 500 points here, and the test as a whole is
                ' not a success.
                Assert.Equal(500, result.Point)
                Assert.False(result.IsSuccess)
                Assert.Equal({True, False}, result.GetTestResultDetailRows().OrderBy(Function(row) row.Number).Select(Function(row) row.IsSuccess).ToArray())
                ' Ordered by detail number, the rows follow the question order of the test, 25
                ' then 3, matching the True and False above.
                Assert.Equal({25, 3}, result.GetTestResultDetailRows().OrderBy(Function(row) row.Number).Select(Function(row) row.QuestionRow.Number).ToArray())
                Assert.Equal(RealModeFileName, result.WorkFileName)
                ' The work file is saved into the result as bytes; reading it back shows the
                ' user's formula survived.
                Using stream As New MemoryStream(result.WorkFile), workbook As New XLWorkbook(stream)
                    Assert.Equal("AVERAGE(年間売上金額)", workbook.Worksheet(2).Cell("E2").FormulaA1)
                End Using
                Assert.False(File.Exists(WorkFile.FullName))
                Assert.Null(OpenCommandForm)

                Dim saved As New MosDataSet()
                ' The result is also written to disk; reading the file back shows one test result
                ' with two details.
                saved.ReadXml(FileUtility.ResultDataPath)
                Assert.Equal(500, saved.TestResult.Single().Point)
                Assert.Equal(2, saved.TestResultDetail.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub AbortRollsTheSettingsBackAndSavesNothing()
        ProgramThread.Run(
            Sub()
                ' 1-39 has a settings worker: it turns ViewFixedFormat off while the question is open.
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(FixedFormatKey)
                    key.SetValue("ViewFixedFormat", 1)
                End Using
                Dim test As MosDataSet.TestRow = Nothing
                Dim data As MosDataSet = Prepare(test, 39)
                Dim content As New TestContent(TestMode.Practice, test, data)
                Dim aborted As TestContent = Nothing
                Dim onAborted As TestManager.TestAbortedEventHandler = Sub(testContent) aborted = testContent
                AddHandler TestManager.Instance.TestAborted, onAborted
                Try
                    TestManager.Instance.StartTest(content)
                    ' Starting the question has already run InitializeSettings for question 39.
                    Assert.Equal(0, ReadFixedFormat())
                    Assert.True(File.Exists(WorkFile.FullName))

                    PressAnswering("AbortTestButton", AddressOf Yes)
                Finally
                    RemoveHandler TestManager.Instance.TestAborted, onAborted
                End Try

                Assert.Same(content, aborted)
                ' Aborting runs FinalizeSettings too, which brings back the user's 1; no result is
                ' stored and no result file is written.
                Assert.Equal(1, ReadFixedFormat())
                Assert.False(File.Exists(WorkFile.FullName))
                Assert.Null(OpenCommandForm)
                Assert.Empty(data.TestResult)
                Assert.False(File.Exists(FileUtility.ResultDataPath))
                ' Removing the test's value leaves the registry as it was before the test.
                Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(FixedFormatKey)
                    key.DeleteValue("ViewFixedFormat", False)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ResetPutsTheQuestionFileBackInPlaceOfTheWork()
        ProgramThread.Run(
            Sub()
                Dim test As MosDataSet.TestRow = Nothing
                Dim data As MosDataSet = Prepare(test, 25)
                TestManager.Instance.StartTest(New TestContent(TestMode.Practice, test, data))
                ' The untouched question file that StartTest copied; after the work is written,
                ' the two files differ.
                Dim questionFile As String = Path.Combine(FilesFolder, "Workbook", "Test" & Sort, "e01-25.xlsx")
                WriteWorkbook(WorkFile.FullName, 25)
                Assert.NotEqual(File.ReadAllBytes(questionFile), File.ReadAllBytes(WorkFile.FullName))

                ' Reset copies the question file over the work file, so the two become byte for
                ' byte the same again.
                Press("ResetButton")
                Assert.Equal(File.ReadAllBytes(questionFile), File.ReadAllBytes(WorkFile.FullName))

                PressAnswering("AbortTestButton", AddressOf Yes)
                Assert.Null(OpenCommandForm)
            End Sub)
    End Sub

    <Fact>
    Public Sub PauseStopsTheRequiredTimeAndResumeGoesOn()
        ProgramThread.Run(
            Sub()
                Dim test As MosDataSet.TestRow = Nothing
                Dim data As MosDataSet = Prepare(test, 25)
                TestManager.Instance.StartTest(New TestContent(TestMode.Real, test, data))

                ' 1.5 s running, 3 s paused, 1.5 s running again: the time shown leaves the pause out.
                Pump(1.5)
                Press("PauseTestButton")
                Pump(3)
                Press("PauseTestButton")
                Pump(1.5)
                Dim requiredTime As TimeSpan = OpenCommandForm.RequiredTime
                Assert.InRange(requiredTime.TotalSeconds, 2, 3.9)

                PressAnswering("AbortTestButton", AddressOf Yes)
                Assert.Null(OpenCommandForm)
            End Sub)
    End Sub

    <Fact>
    Public Sub EachTestOfASessionOpensWithItsFormsTiled()
        ProgramThread.Run(
            Sub()
                ' The command form at the bottom of the screen, the instructions form on it.
                Dim workingArea As Drawing.Rectangle = Screen.PrimaryScreen.WorkingArea
                ' Two runs in one session check that the second StartTest lays out the forms again
                ' after the first test's forms have closed.
                For Each run As Integer In {1, 2}
                    Dim test As MosDataSet.TestRow = Nothing
                    Dim data As MosDataSet = Prepare(test, 25)
                    TestManager.Instance.StartTest(New TestContent(TestMode.Practice, test, data))
                    ' Lets the forms finish showing and laying out before their bounds are read.
                    Application.DoEvents()
                    Dim instructionsForm As InstructionsForm = Application.OpenForms.OfType(Of InstructionsForm)().Single()
                    ' The command form spans the full width of the working area and sits on its
                    ' bottom edge, and the instructions form ends where the command form begins.
                    Assert.Equal(New Drawing.Rectangle(workingArea.Left, workingArea.Bottom - OpenCommandForm.Height, workingArea.Width, OpenCommandForm.Height), OpenCommandForm.Bounds)
                    Assert.Equal(OpenCommandForm.Top, instructionsForm.Bottom)

                    PressAnswering("AbortTestButton", AddressOf Yes)
                Next
            End Sub)
    End Sub

End Class
