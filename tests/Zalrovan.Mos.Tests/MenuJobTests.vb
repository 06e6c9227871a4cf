Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports ClosedXML.Excel
Imports Microsoft.Win32

''' <summary>
''' The menu's jobs other than taking a test, each done as the user does it: the menu is built from
''' the program's data beside the executable and a results file, its buttons are pressed, grid cells
''' are clicked through the X server, and the dialogs it opens are answered while they are shown.
''' This test assembly is the program (its resources are the program's).
''' </summary>
Public Class MenuJobTests

    ''' <summary>
    ''' Test number shared by the Test row, the "Test1" folder names and the question file names,
    ''' where Sort.ToString("00") gives "01".
    ''' </summary>
    Private Const Sort As Integer = 1
    ''' <summary>
    ''' Registry key under the current user whose page setup values the print test sets, reads while
    ''' the print dialog is open, and restores in its Finally.
    ''' </summary>
    Private Const PageSetupKey As String = "Software\Microsoft\Internet Explorer\PageSetup"

    Private Shared ReadOnly Property FilesFolder As String
        Get
            ' The "Files" folder beside the executable. Prepare copies the shipped pages into it
            ' and writes the question workbooks and the sample image there.
            Return Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Files")
        End Get
    End Property

    ''' <summary>The folder the tests are built to; the stand-in programs they reference come there too.</summary>
    Private Shared ReadOnly Property OutputFolder As String
        Get
            ' CodeBase goes through Uri.LocalPath to become a file system path. The folder it
            ' gives is where the player and update program that the tests copy are looked for, and
            ' where RepositoryPath starts climbing.
            Return Path.GetDirectoryName(New Uri(GetType(MenuJobTests).Assembly.CodeBase).LocalPath)
        End Get
    End Property

    ''' <summary>A path in the repository, which lies above the build output.</summary>
    Private Shared Function RepositoryPath(ParamArray parts As String()) As String
        ' Climbs from the build output one parent at a time. The first folder holding a "stubs"
        ' folder is taken as the repository root.
        Dim folder As New DirectoryInfo(OutputFolder)
        Do Until Directory.Exists(Path.Combine(folder.FullName, "stubs"))
            folder = folder.Parent
        Loop
        ' The root comes first and the parts after it, so RepositoryPath("stubs", "SupportSite",
        ' "site") gives root\stubs\SupportSite\site.
        Return Path.Combine({folder.FullName}.Concat(parts).ToArray())
    End Function

    Private Shared Function FileUrl(folder As String) As String
        ' Trailing separators are trimmed and exactly one is added back, so the file URL ends in a
        ' slash. Names resolved against it then land inside the folder rather than beside it.
        Return New Uri(folder.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar).AbsoluteUri
    End Function

    ''' <summary>
    ''' Saves a one-sheet workbook with the text in A1. Question files and the stored work file use
    ''' it, and the compare test checks the work file byte for byte.
    ''' </summary>
    Private Shared Sub WriteWorkbook(file As String, text As String)
        Using workbook As New XLWorkbook()
            workbook.AddWorksheet("売上").Cell("A1").Value = text
            workbook.SaveAs(file)
        End Using
    End Sub

    ''' <summary>
    ''' Test 1 beside the executable: questions 1 and 2 (group 売上, genre 数式) and 3 (group 集計,
    ''' genre 書式) with their question files, tasks and answers, a sample image, and the files the
    ''' Excel program ships (XSLTs, attention page). In a new results folder, two results: the older
    ''' with question 2 wrong, the newer all right and with its work file.
    ''' </summary>
    Private Shared Function Prepare() As MosDataSet
        ' From here on, AssemblyUtility reads names and resources (the My.Resources module below)
        ' from this test assembly.
        AssemblyUtility.ProgramAssembly = GetType(MenuJobTests).Assembly
        ' The support site is a folder in the repository, given as a file URL.
        My.Resources.SupportSiteUrl = FileUrl(RepositoryPath("stubs", "SupportSite", "site"))
        ' A fresh temporary folder on each call, so every test gets its own results file. The "N"
        ' format leaves the hyphens out of the GUID.
        SettingUtility.Instance.ResultDatSavePath = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mos-menu-" & Guid.NewGuid().ToString("N"))).FullName

        ' Each shipped file is copied from the Excel program's source tree with overwrite, so a
        ' file left by an earlier run is replaced.
        For Each shipped As String In {"ResultImages.xslt", "ReportDocument.xslt", "AnswerMethod.xslt", Path.Combine("Attention", "Attention.html")}
            Dim target As String = Path.Combine(FilesFolder, shipped)
            ' File.Copy does not create folders, so Attention's folder is made before the copy.
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(RepositoryPath("src", "Zalrovan.Mos.Excel2013", "Files", shipped), target, True)
        Next
        Dim workbookFolder As String = Path.Combine(FilesFolder, "Workbook", "Test" & Sort)
        Dim imageFolder As String = Path.Combine(FilesFolder, "ResultImages", "Test" & Sort)
        For Each folder As String In {workbookFolder, imageFolder}
            ' Test 1's workbook and image folders are deleted and made again, so no file from an
            ' earlier run is left in them.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
            Directory.CreateDirectory(folder)
        Next
        ' A blank 4×4 PNG becomes the sample image 01.png, which the compare test finds linked
        ' from the images page.
        Using image As New Bitmap(4, 4)
            image.Save(Path.Combine(imageFolder, "01.png"), Imaging.ImageFormat.Png)
        End Using

        Dim data As New MosDataSet()
        Dim test As MosDataSet.TestRow = data.Test.AddTestRow("模擬テスト 1", Sort, False, 3, "01.xlsx", "売上表", "売上表を仕上げます。")
        Dim sales As MosDataSet.QuestionGroupRow = data.QuestionGroup.AddQuestionGroupRow(test, "売上", 1)
        Dim total As MosDataSet.QuestionGroupRow = data.QuestionGroup.AddQuestionGroupRow(test, "集計", 2)
        Dim formula As MosDataSet.GenreRow = data.Genre.AddGenreRow("数式", 1)
        Dim format As MosDataSet.GenreRow = data.Genre.AddGenreRow("書式", 2)
        For number As Integer = 1 To 3
            ' Questions 1 and 2 fall in group 売上 and genre 数式, question 3 in 集計 and 書式. This split
            ' gives the genre bars their maxima: 2 for 数式 and 1 for 書式.
            Dim question As MosDataSet.QuestionRow = data.Question.AddQuestionRow(test, If(number < 3, sales, total), If(number < 3, formula, format), number)
            ' The numbered task and answer texts let the tests find each question in the report
            ' rows and on the answer page.
            data.QuestionTask.AddQuestionTaskRow(question, 1, "目標" & number, "タスク" & number, 1)
            data.AnswerMethod.AddAnswerMethodRow(question, 1, 1, "解答" & number, Nothing)
            ' The file name comes from the program's resource, so question 2 is written as
            ' "e01-02.xlsx".
            WriteWorkbook(Path.Combine(workbookFolder, QuestionFileName(number)), "問題" & number)
        Next
        ' The one sample image belongs to group 売上.
        data.TestResultImage.AddTestResultImageRow(1, test, sales, "01.png", 1)
        ' The program data is written beside the executable, as namespace & ".dat", before any
        ' result is added. The results added below therefore go only to the results file, not into
        ' this one.
        data.WriteXml(Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), AssemblyUtility.GetNamespace() & ".dat"))

        ' The older result has no work file. Its point of 666 is how OlderResult finds it again.
        Dim older As MosDataSet.TestResultRow = data.TestResult.AddTestResultRow(test, False, New Date(2026, 1, 10, 9, 0, 0), 666, TimeSpan.FromMinutes(20), Nothing, Nothing)
        ' The work file is written to the results folder and its bytes are stored in the newer
        ' result.
        Dim workFile As String = Path.Combine(SettingUtility.Instance.ResultDatSavePath, "01.xlsx")
        WriteWorkbook(workFile, "提出した解答")
        Dim newer As MosDataSet.TestResultRow = data.TestResult.AddTestResultRow(test, True, New Date(2026, 1, 11, 14, 30, 15), 1000, TimeSpan.FromMinutes(25), File.ReadAllBytes(workFile), "01.xlsx")
        ' Every question gets a detail in both results. Only the older result's question 2 is
        ' False, because Number <> 2 fails there. That makes six details, three per result.
        For Each question As MosDataSet.QuestionRow In data.Question
            data.TestResultDetail.AddTestResultDetailRow(older, question.Number, question, question.Number <> 2)
            data.TestResultDetail.AddTestResultDetailRow(newer, question.Number, question, True)
        Next
        ' Saves the results to the results folder. The delete test reads this file back through
        ' FileUtility.ResultDataPath.
        DataSetUtility.SaveResultDataSet(data)
        ' The returned set holds the ids the added rows were given, and the tests find the two
        ' results through it.
        Return data
    End Function

    ''' <summary>The name of a question's file, as the program's resource names it.</summary>
    Private Shared Function QuestionFileName(number As Integer) As String
        ' The resource lists two formats separated by a comma, and only the first is used. With
        ' Sort 1 and number 3 it gives "e01-03.xlsx".
        Return String.Format(AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)(0), Sort.ToString("00"), number.ToString("00"))
    End Function

    Private Shared Function OlderResult(data As MosDataSet) As MosDataSet.TestResultRow
        ' The two results are told apart by their points. Single throws unless exactly one row
        ' matches.
        Return data.TestResult.Single(Function(result) result.Point = 666)
    End Function

    Private Shared Function NewerResult(data As MosDataSet) As MosDataSet.TestResultRow
        Return data.TestResult.Single(Function(result) result.Point = 1000)
    End Function

#Region "the menu"

    ''' <summary>Builds and shows the menu as the program does, and lets its update check finish.</summary>
    Private Shared Function OpenMenu() As MenuForm
        ' The menu is built here but shown only after the handler below is attached.
        Dim menu As New MenuForm()
        Dim checkedForUpdates As Boolean = False
        Dim onChecked As UpdateManager.UpdateInfoChangedEventHandler = Sub(sender, e) checkedForUpdates = True
        ' Attached before Show, so an update check that finishes while the menu is being shown
        ' still sets the flag.
        AddHandler UpdateManager.Instance.UpdateInfoChanged, onChecked
        Try
            menu.Show()
            Pump(Function() checkedForUpdates)
        Finally
            ' Taken off in Finally so that handlers from earlier menus do not pile up on the
            ' update manager, which outlives each test.
            RemoveHandler UpdateManager.Instance.UpdateInfoChanged, onChecked
        End Try
        Return menu
    End Function

    ''' <summary>
    ''' Closes the menu and takes its handlers off the program's managers, which outlive it (the
    ''' program has one menu for its whole run).
    ''' </summary>
    Private Shared Sub CloseMenu(menu As MenuForm)
        For Each manager As Object In {TestManager.Instance, UpdateManager.Instance}
            ' Reflection over the private instance fields of delegate type on each manager, which
            ' is where field-backed events keep their handlers.
            For Each field As FieldInfo In manager.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) GetType([Delegate]).IsAssignableFrom(f.FieldType))
                Dim handlers As [Delegate] = DirectCast(field.GetValue(manager), [Delegate])
                If handlers Is Nothing Then Continue For
                ' Only handlers whose Target is this menu are removed. Handlers of other objects
                ' on the same event stay.
                For Each handler As [Delegate] In handlers.GetInvocationList().Where(Function(h) h.Target Is menu)
                    handlers = [Delegate].Remove(handlers, handler)
                Next
                ' Written back even when nothing was removed. Delegate.Remove returns Nothing once
                ' the last handler is gone, so the field may become Nothing.
                field.SetValue(manager, handlers)
            Next
        Next
        ' Disposed only after its handlers are gone, so no later event of the managers reaches a
        ' disposed menu.
        menu.Dispose()
    End Sub

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        ' Searches all nested controls. First throws when no control has the name, and DirectCast
        ' throws when the found control is not a T.
        Return DirectCast(parent.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>Runs the program's messages until done holds.</summary>
    Private Shared Sub Pump(done As Func(Of Boolean))
        ' The condition is tested before the first round, so an already true condition returns at
        ' once. Otherwise each round runs the message queue and sleeps 20 ms, and the test fails
        ' with "timed out" after 30 seconds.
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not done()
            Assert.True(watch.Elapsed.TotalSeconds < 30, "timed out")
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Does act while a timer hands each modal form the program shows (dialog, message box) to
    ''' answer, which closes it as the user would.
    ''' </summary>
    Private Shared Sub Answering(answer As Action(Of Form), act As Action)
        ' A Windows Forms timer ticks on the program's thread, and only while messages are being
        ' pumped. A modal dialog's own loop inside act therefore keeps it ticking every 200 ms.
        Using timer As New System.Windows.Forms.Timer() With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    ' OpenForms is copied with ToList first, because an answer may close forms
                    ' while the list is being walked.
                    For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If form.Modal AndAlso form.Visible AndAlso Not form.IsDisposed Then
                            ' Answered from the message queue rather than in the tick, so that the
                            ' timer goes on to answer a dialog the answer itself opens.
                            form.BeginInvoke(New Action(Sub() If form.Visible AndAlso Not form.IsDisposed Then answer(form)))
                        End If
                    Next
                End Sub
            ' Started before act, because act usually blocks in a modal dialog until that dialog
            ' is answered. Leaving Using disposes the timer, so no later dialog is answered.
            timer.Start()
            act()
        End Using
    End Sub

    ''' <summary>Opens a stored result from the result history, as a click on its row does.</summary>
    Private Shared Sub OpenResult(menu As MenuForm, result As MosDataSet.TestResultRow)
        ' Shows the history panel first, since the detail is opened from a click on its grid.
        Find(Of Button)(menu, "ResultHistoryButton").PerformClick()
        Dim history As DataGridView = Find(Of DataGridView)(Find(Of TestResultPanel)(menu, "MainTestResultPanel"), "ResultDataGridView")
        ' The row index is looked up by result id, because the grid's order need not follow the
        ' data set's. Column 1 of that row is clicked.
        XInput.ClickCell(history, 1, HistoryRows(history).IndexOf(result.TestResultId))
        ' Waits until the detail panel shows this result, so that the caller's reads of the report
        ' see its rows.
        Pump(Function() Find(Of TestResultDetailPanel)(menu, "MainTestResultDetailPanel").TestResultId = result.TestResultId)
    End Sub

    ''' <summary>The result ids of the history's rows.</summary>
    Private Shared Function HistoryRows(history As DataGridView) As List(Of Integer)
        ' Each row's id is read from the DataRowView it is bound to.
        Return history.Rows.Cast(Of DataGridViewRow)().Select(Function(row) CInt(DirectCast(row.DataBoundItem, DataRowView)("TestResultId"))).ToList()
    End Function

    ''' <summary>The result detail's report grid.</summary>
    Private Shared Function ReportGrid(menu As MenuForm) As DataGridView
        ' Both the history and the report name their grid "ResultDataGridView". Searching inside
        ' the ReportPanel is what picks the report's grid.
        Return Find(Of DataGridView)(Find(Of ReportPanel)(menu, "ResultReportPanel"), "ResultDataGridView")
    End Function

    ''' <summary>Selects a question's row of the report with a click.</summary>
    Private Shared Sub SelectQuestion(menu As MenuForm, number As Integer)
        Dim grid As DataGridView = ReportGrid(menu)
        ' Group rows hold DBNull in QuestionNumber, so only the question's own row can match.
        Dim rowIndex As Integer = grid.Rows.Cast(Of DataGridViewRow)().First(Function(row) DirectCast(row.DataBoundItem, DataRowView)("QuestionNumber").Equals(number)).Index
        ' Clicks column 2, then waits until exactly that row is the selection. Buttons pressed
        ' next act on the selected question.
        XInput.ClickCell(grid, 2, rowIndex)
        Pump(Function() grid.SelectedRows.Count = 1 AndAlso grid.SelectedRows(0).Index = rowIndex)
    End Sub

    Private Shared Function ReportButton(menu As MenuForm, name As String) As Button
        ' The report's buttons are looked up by name inside the report panel.
        Return Find(Of Button)(Find(Of ReportPanel)(menu, "ResultReportPanel"), name)
    End Function

#End Region

    <Fact>
    Public Sub ResultHistoryListsTheResultsOpensTheDetailOfOneAndDeletesOne()
        ProgramThread.Run(
            Sub()
                Dim data As MosDataSet = Prepare()
                Dim menu As MenuForm = OpenMenu()
                Try
                    Find(Of Button)(menu, "ResultHistoryButton").PerformClick()
                    Dim history As DataGridView = Find(Of DataGridView)(Find(Of TestResultPanel)(menu, "MainTestResultPanel"), "ResultDataGridView")
                    ' The history lists every stored result, in ascending id order.
                    Assert.Equal(data.TestResult.Select(Function(result) result.TestResultId).OrderBy(Function(id) id), HistoryRows(history))

                    ' The detail: one row per group and per question, the points, and a bar per genre.
                    OpenResult(menu, OlderResult(data))
                    ' The report's rows are read from the DataRows bound to the grid.
                    Dim rows As List(Of DataRow) = ReportGrid(menu).Rows.Cast(Of DataGridViewRow)().Select(Function(row) DirectCast(row.DataBoundItem, DataRowView).Row).ToList()
                    ' Each group's row comes before its questions' rows, in group order.
                    Assert.Equal({"売上", "タスク1", "タスク2", "集計", "タスク3"}, rows.Select(Function(row) row("QuestionTargetName")))
                    ' Group rows carry no result. Question 2 is False, as Prepare stored it for
                    ' the older result.
                    Assert.Equal({DBNull.Value, True, False, DBNull.Value, True}, rows.Select(Function(row) row("Result")))
                    Assert.Equal("666", Find(Of Label)(menu, "ResultPointLabel").Text)
                    ' Keyed by skill name, so ToDictionary throws if two bars share a genre.
                    Dim bars As Dictionary(Of String, SectionBar) = Find(Of SectionPanel)(menu, "ResultSectionPanel").Controls.OfType(Of SectionBar)().ToDictionary(Function(bar) bar.SkillName)
                    ' 数式 holds questions 1 and 2, and only 1 is right in the older result, so the
                    ' bar shows 1 of 2. 書式 holds question 3, right, so 1 of 1.
                    Assert.Equal({1, 2}, {bars("数式").Value, bars("数式").MaxValue})
                    Assert.Equal({1, 1}, {bars("書式").Value, bars("書式").MaxValue})

                    ' Delete: the newer result goes after the user confirms, and the results file is saved again.
                    Dim confirmations As Integer = 0
                    ' Back to the history, since OpenResult left the detail showing.
                    Find(Of Button)(menu, "ResultHistoryButton").PerformClick()
                    ' Every modal form is answered with OK, and the count shows that only one
                    ' confirmation was asked.
                    Answering(Sub(form)
                                  confirmations += 1
                                  form.DialogResult = DialogResult.OK
                              End Sub,
                              Sub()
                                  ' Column 6 of the newer result's row is clicked to delete it.
                                  ' The wait ends once the grid has one row left.
                                  XInput.ClickCell(history, 6, HistoryRows(history).IndexOf(NewerResult(data).TestResultId))
                                  Pump(Function() history.Rows.Count = 1)
                              End Sub)
                    Assert.Equal(1, confirmations)
                    Dim saved As New MosDataSet()
                    ' Reading the saved file back shows the deletion was written. The older result
                    ' and its three details remain; the newer result's three details are gone.
                    saved.ReadXml(FileUtility.ResultDataPath)
                    Assert.Equal({OlderResult(data).TestResultId}, saved.TestResult.Select(Function(result) result.TestResultId))
                    Assert.Equal(3, saved.TestResultDetail.Count)
                Finally
                    CloseMenu(menu)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub CompareWithTheSampleOpensTheStoredWorkFileBesideTheSampleImages()
        ProgramThread.Run(
            Sub()
                Dim data As MosDataSet = Prepare()
                Dim menu As MenuForm = OpenMenu()
                Try
                    OpenResult(menu, NewerResult(data))
                    Dim opened As String = Nothing
                    Dim officeVisible As Boolean = False
                    Dim imagesPage As String = Nothing
                    ' Every modal form is closed. The state is recorded once, at the first
                    ' ResultImagesForm seen, while that form is still open.
                    Answering(Sub(form)
                                  Dim images As ResultImagesForm = TryCast(form, ResultImagesForm)
                                  If images IsNot Nothing AndAlso imagesPage Is Nothing Then
                                      opened = Excel15Manager.Instance.TargetFile.FullName
                                      officeVisible = Excel15Manager.Instance.Visible
                                      imagesPage = images.NavigationUrl
                                  End If
                                  form.Close()
                              End Sub,
                              Sub() ReportButton(menu, "ConfirmButton").PerformClick())

                    ' The images form navigates to a local file, so its NavigationUrl is a path
                    ' that can be read.
                    Assert.Equal(FileUtility.GetResultImagesFileInfo().FullName, imagesPage)
                    ' The page links the sample image by a relative path with forward slashes.
                    Assert.Contains("ResultImages/Test1/01.png", File.ReadAllText(imagesPage))
                    ' The sample image is copied under the work folder, in the same layout it has
                    ' in Files.
                    Assert.True(File.Exists(Path.Combine(FileUtility.WorkPath.FullName, "ResultImages", "Test" & Sort, "01.png")))
                    Assert.True(officeVisible)
                    Assert.Equal(FileUtility.WorkPath.FullName, Path.GetDirectoryName(opened))
                    ' The work file is written to the work folder under a "Result_" name that
                    ' starts with the newer result's date in year, month, day order.
                    Assert.StartsWith("Result_20260111_", Path.GetFileName(opened))
                    ' The opened file holds exactly the bytes stored with the result.
                    Assert.Equal(NewerResult(data).WorkFile, File.ReadAllBytes(opened))
                    ' The menu stays shown after the images form is closed.
                    Assert.True(menu.Visible)
                Finally
                    CloseMenu(menu)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub RetryRunsTheQuestionAndStudyRunsTheSectionInPracticeMode()
        ProgramThread.Run(
            Sub()
                Dim data As MosDataSet = Prepare()
                Dim menu As MenuForm = OpenMenu()
                ' Presses Abort on the one open command form and answers its question with Yes.
                ' Single throws unless exactly one command form is open.
                Dim abort As Action =
                    Sub()
                        Answering(Sub(form) form.DialogResult = DialogResult.Yes,
                                  Sub() Find(Of Button)(Application.OpenForms.OfType(Of CommandForm)().Single(), "AbortTestButton").PerformClick())
                    End Sub
                Try
                    OpenResult(menu, OlderResult(data))
                    ' Question 2 is selected, so the retry runs only that question.
                    SelectQuestion(menu, 2)
                    ReportButton(menu, "RetryButton").PerformClick()
                    Dim retry As TestContent = TestManager.Instance.CurrentTestContent
                    Assert.Equal(TestMode.Practice, retry.TestMode)
                    Assert.Equal({2}, retry.Questions.Select(Function(question) question.Number))
                    ' The retry opens the question's own file, as QuestionFileName names it.
                    Assert.Equal(QuestionFileName(2), retry.CurrentQuestionFile.Name)
                    abort()

                    ' The user picks the 分野別の結果 tab, then the section's study button.
                    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Find(Of TabLabel)(menu, "SectionTabLabel"), {EventArgs.Empty})
                    Dim formula As SectionBar = Find(Of SectionPanel)(menu, "ResultSectionPanel").Controls.OfType(Of SectionBar)().Last(Function(bar) bar.SkillName = "数式")
                    Find(Of Button)(formula, "StudyButton").PerformClick()
                    Dim study As TestContent = TestManager.Instance.CurrentTestContent
                    Assert.Equal(TestMode.Practice, study.TestMode)
                    ' Studying genre 数式 runs both of its questions. They are sorted, so the order
                    ' they run in is not asserted.
                    Assert.Equal({1, 2}, study.Questions.Select(Function(question) question.Number).OrderBy(Function(number) number))
                    abort()
                    ' Aborting closes the command form, and none remains.
                    Assert.Empty(Application.OpenForms.OfType(Of CommandForm)())
                Finally
                    CloseMenu(menu)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub AnswerPageAndExplanationMovieOfAQuestion()
        ProgramThread.Run(
            Sub()
                Dim currentFolder As String = Environment.CurrentDirectory
                ' A fresh start folder for this test. It is deleted in the outer Finally together
                ' with everything placed in it.
                Dim startFolder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mos-movies-" & Guid.NewGuid().ToString("N"))).FullName
                ' With this format, question 1 of test 1 names the movie "01-01.mp4", the file
                ' written below.
                My.Resources.MovieFileNameFormat = "{0}-{1}.mp4"
                Try
                    Dim data As MosDataSet = Prepare()
                    ' The movies and the player are looked for in the shared Videos folder, which Mono
                    ' leaves empty: under the folder the program starts in.
                    Environment.CurrentDirectory = startFolder
                    ' When CommonVideos is empty, Path.Combine gives a relative path. GetFullPath
                    ' then resolves it against the current directory, which was just set to the
                    ' start folder.
                    Dim movieFolder As String = Path.GetFullPath(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonVideos), "MOS模擬テスト動画", AssemblyUtility.GetCourseName()))
                    Directory.CreateDirectory(Path.Combine(movieFolder, "Player"))
                    ' The player is copied from the build output into the Player folder under the
                    ' movie folder.
                    File.Copy(Path.Combine(OutputFolder, "mos_player2015.exe"), Path.Combine(movieFolder, "Player", "mos_player2015.exe"))
                    Dim movie As String = Path.Combine(movieFolder, "01-01.mp4")
                    ' 4096 zero bytes, so the player can log the movie's size.
                    File.WriteAllBytes(movie, New Byte(4095) {})
                    ' The player writes its log beside itself. The asserts below read it.
                    Dim playerLog As String = Path.Combine(movieFolder, "Player", "mos_player2015.log")

                    Dim menu As MenuForm = OpenMenu()
                    Try
                        OpenResult(menu, OlderResult(data))
                        SelectQuestion(menu, 1)
                        Dim answerShown As Boolean = False
                        ' Every modal form is closed. The flag records whether an AnswerForm was
                        ' among them.
                        Answering(Sub(form)
                                      answerShown = answerShown OrElse TypeOf form Is AnswerForm
                                      form.Close()
                                  End Sub,
                                  Sub() ReportButton(menu, "ViewAnswerButton").PerformClick())
                        Assert.True(answerShown)
                        ' The answer page holds only the selected question 1's answer.
                        Dim answerPage As String = File.ReadAllText(FileUtility.GetAnswerMethodFileInfo().FullName)
                        Assert.Contains("解答1", answerPage)
                        Assert.DoesNotContain("解答2", answerPage)

                        ReportButton(menu, "ViewMovieButton").PerformClick()
                        ' The player was started once, with the movie's full path; it logged the
                        ' path, a tab and the file's size.
                        Assert.Equal({movie & ControlChars.Tab & "4096"}, File.ReadAllLines(playerLog))

                        ' Question 2 has no movie: the program says so and starts no player.
                        SelectQuestion(menu, 2)
                        Dim messages As New List(Of String)
                        Answering(Sub(form)
                                      messages.Add(form.Text)
                                      form.DialogResult = DialogResult.OK
                                  End Sub,
                                  Sub() ReportButton(menu, "ViewMovieButton").PerformClick())
                        ' One message box, with the application name as its title, is answered
                        ' with OK.
                        Assert.Equal({AssemblyUtility.GetApplicationName()}, messages)
                        ' The log still has one line, so no second player was started.
                        Assert.Single(File.ReadAllLines(playerLog))
                    Finally
                        CloseMenu(menu)
                    End Try
                Finally
                    Environment.CurrentDirectory = currentFolder
                    ' The movie format is set to another value again, so the next test does not
                    ' find movies under this one.
                    My.Resources.MovieFileNameFormat = "not supported"
                    Directory.Delete(startFolder, True)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub PrintWritesTheReportAndSetsUpThePageOnlyWhileThePrintDialogIsOpen()
        ProgramThread.Run(
            Sub()
                Dim data As MosDataSet = Prepare()
                Dim headerBefore As Object
                ' The current header is kept in headerBefore, and a header value is set. This lets
                ' the test see it blanked during printing and restored after.
                Using pageSetup As RegistryKey = Registry.CurrentUser.CreateSubKey(PageSetupKey)
                    headerBefore = pageSetup.GetValue("header")
                    pageSetup.SetValue("header", "&w&bPage &p")
                End Using
                Dim menu As MenuForm = OpenMenu()
                Try
                    OpenResult(menu, OlderResult(data))
                    ' Pressing Print on the report writes the report document, so its text can be
                    ' checked before the print panel is used.
                    ReportButton(menu, "PrintButton").PerformClick()
                    Dim report As String = File.ReadAllText(FileUtility.GetReportDocumentFileInfo().FullName)
                    Assert.Contains("模擬テスト 1", report)
                    Assert.Contains("666", report)

                    Dim printPanel As PrintReportPanel = Find(Of PrintReportPanel)(menu, "MainPrintReportPanel")
                    Find(Of TextBox)(printPanel, "NameTextBox").Text = "山田 花子"
                    ' With the name typed and "save name" ticked, printing writes the name into
                    ' the report and stores it in the settings.
                    Find(Of CheckBox)(printPanel, "SaveNameCheckBox").Checked = True
                    Dim whilePrinting As Dictionary(Of String, String) = Nothing
                    ' Only the first modal form, the print dialog, is recorded: every page setup
                    ' value, read as a string while the dialog is open. Each form is then
                    ' cancelled.
                    Answering(Sub(form)
                                  If whilePrinting Is Nothing Then
                                      Using pageSetup As RegistryKey = Registry.CurrentUser.OpenSubKey(PageSetupKey)
                                          whilePrinting = pageSetup.GetValueNames().ToDictionary(Function(name) name, Function(name) CStr(pageSetup.GetValue(name)))
                                      End Using
                                  End If
                                  form.DialogResult = DialogResult.Cancel
                              End Sub,
                              Sub() Find(Of Button)(printPanel, "PrintButton").PerformClick())

                    ' While the dialog is open, the header is blank, the left margin is 0.75 and
                    ' backgrounds print.
                    Assert.Equal("", whilePrinting("header"))
                    Assert.Equal("0.75", whilePrinting("margin_left"))
                    Assert.Equal("yes", whilePrinting("Print_Background"))
                    Using pageSetup As RegistryKey = Registry.CurrentUser.OpenSubKey(PageSetupKey)
                        ' After the dialog closes, the header set before printing is back.
                        Assert.Equal("&w&bPage &p", pageSetup.GetValue("header"))
                    End Using
                    Assert.Contains("山田 花子", File.ReadAllText(FileUtility.GetReportDocumentFileInfo().FullName))
                    Assert.Equal("山田 花子", SettingUtility.Instance.UserName)
                Finally
                    CloseMenu(menu)
                    ' The saved name is cleared so later tests start with no user name.
                    SettingUtility.Instance.UserName = Nothing
                    Using pageSetup As RegistryKey = Registry.CurrentUser.CreateSubKey(PageSetupKey)
                        ' A header that did not exist before is deleted. False keeps DeleteValue
                        ' from throwing when the value is already missing.
                        If headerBefore Is Nothing Then pageSetup.DeleteValue("header", False) Else pageSetup.SetValue("header", headerBefore)
                    End Using
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub OptionsRefuseAMissingFolderAndMoveTheResultsToAnotherOne()
        ProgramThread.Run(
            Sub()
                ' The Excel program's own handler of the settings, as its start registers it.
                Dim settingsChanged As SettingUtility.ValueChangedEventHandler = DirectCast([Delegate].CreateDelegate(GetType(SettingUtility.ValueChangedEventHandler),
                    GetType(Zalrovan.Mos.Excel2013.Main).GetMethod("SettingsChanged", BindingFlags.Static Or BindingFlags.NonPublic)), SettingUtility.ValueChangedEventHandler)
                AddHandler SettingUtility.Instance.ValueChanged, settingsChanged
                Dim oldFolder As String = Nothing
                ' The folder is not created yet, so the first attempt names a folder that does not
                ' exist.
                Dim newFolder As String = Path.Combine(Path.GetTempPath(), "mos-moved-" & Guid.NewGuid().ToString("N"))
                Try
                    Prepare()
                    oldFolder = SettingUtility.Instance.ResultDatSavePath
                    Dim menu As MenuForm = OpenMenu()
                    Try
                        Dim messages As New List(Of String)
                        Dim typed As Boolean = False
                        ' On the first visit to the settings form, the missing folder is typed and
                        ' OK pressed. The message box this raises is recorded and answered with
                        ' OK. When the form shows again, it is left with Abort.
                        Answering(Sub(form)
                                      Dim settings As SettingsForm = TryCast(form, SettingsForm)
                                      If settings Is Nothing Then
                                          messages.Add(form.Text)
                                          form.DialogResult = DialogResult.OK
                                      ElseIf Not typed Then
                                          typed = True
                                          Find(Of TextBox)(settings, "ResultDatSavePathTextBox").Text = newFolder
                                          Find(Of Button)(settings, "OkButton").PerformClick()
                                      Else
                                          Find(Of Button)(settings, "AbortButton").PerformClick()
                                      End If
                                  End Sub,
                                  Sub() Find(Of Button)(menu, "SettingsButton").PerformClick())
                        ' One message titled with the application name, and the results folder
                        ' unchanged.
                        Assert.Equal({AssemblyUtility.GetApplicationName()}, messages)
                        Assert.Equal(oldFolder, SettingUtility.Instance.ResultDatSavePath)

                        ' The folder now exists. Any message box would be recorded and cancelled,
                        ' and the test expects none.
                        Directory.CreateDirectory(newFolder)
                        messages.Clear()
                        Answering(Sub(form)
                                      Dim settings As SettingsForm = TryCast(form, SettingsForm)
                                      If settings Is Nothing Then
                                          messages.Add(form.Text)
                                          form.DialogResult = DialogResult.Cancel
                                      Else
                                          Find(Of TextBox)(settings, "ResultDatSavePathTextBox").Text = newFolder
                                          Find(Of TextBox)(settings, "UserNameTextBox").Text = "花子"
                                          Find(Of Button)(settings, "OkButton").PerformClick()
                                      End If
                                  End Sub,
                                  Sub() Find(Of Button)(menu, "SettingsButton").PerformClick())
                        Assert.Empty(messages)
                        Assert.Equal(newFolder, SettingUtility.Instance.ResultDatSavePath)
                        Assert.Equal("花子", SettingUtility.Instance.UserName)
                        ' The results file was moved: it is in the new folder and gone from the
                        ' old one.
                        Assert.True(File.Exists(Path.Combine(newFolder, FileUtility.ResultDataFileName)))
                        Assert.False(File.Exists(Path.Combine(oldFolder, FileUtility.ResultDataFileName)))
                        ' The same folder named in other letter case keeps its results.
                        settingsChanged("ResultDatSavePath", newFolder.ToUpperInvariant())
                        Assert.True(File.Exists(Path.Combine(newFolder, FileUtility.ResultDataFileName)))
                    Finally
                        CloseMenu(menu)
                    End Try
                Finally
                    ' The handler is removed so it does not stay on the settings singleton for
                    ' later tests.
                    RemoveHandler SettingUtility.Instance.ValueChanged, settingsChanged
                    SettingUtility.Instance.UserName = Nothing
                    If Directory.Exists(newFolder) Then Directory.Delete(newFolder, True)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub UsageNotesOpenAndAboutShowsTheVersionAndWithShiftWritesTheLogToTheDesktop()
        ProgramThread.Run(
            Sub()
                Prepare()
                ' The desktop folder may not exist for the user running the tests.
                Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                ' desktopMade records whether the folder had to be created. In that case cleanup
                ' deletes it whole; otherwise cleanup deletes only the logs that were not there
                ' before.
                Dim desktopMade As Boolean = Not Directory.Exists(desktop)
                Directory.CreateDirectory(desktop)
                Dim logsBefore As String() = Directory.GetFiles(desktop, "*.log")
                Dim menu As MenuForm = OpenMenu()
                Try
                    Dim attentionButton As Button = Find(Of Button)(menu, "AttentionButton")
                    ' The usage notes button is shown on the menu.
                    Assert.True(attentionButton.Visible)
                    Dim notesShown As Boolean = False
                    Answering(Sub(form)
                                  notesShown = notesShown OrElse TypeOf form Is AttentionForm
                                  form.Close()
                              End Sub,
                              Sub() attentionButton.PerformClick())
                    Assert.True(notesShown)

                    Dim aboutText As String = Nothing
                    Dim messages As Integer = 0
                    ' The about box's first visit records its text. Shift is then held through the
                    ' X server and OK pressed. Other modal forms get Yes the first time and OK
                    ' after, matching the question and the message that follow.
                    Answering(Sub(form)
                                  Dim about As AboutForm = TryCast(form, AboutForm)
                                  If about Is Nothing Then
                                      ' The question (Yes), then the message that the log was written.
                                      messages += 1
                                      form.DialogResult = If(messages = 1, DialogResult.Yes, DialogResult.OK)
                                  ElseIf aboutText Is Nothing Then
                                      aboutText = Find(Of TextBox)(about, "AboutTextBox").Text
                                      XInput.PressShift(about)
                                      Try
                                          Find(Of Button)(about, "OkButton").PerformClick()
                                      Finally
                                          ' The about box is closed by now; the menu is still there.
                                          XInput.ReleaseShift(menu)
                                      End Try
                                  End If
                              End Sub,
                              Sub() Find(Of Button)(menu, "AboutButton").PerformClick())

                    ' The version is written as one digit, two, four and two, separated by dots.
                    Assert.Matches("バージョン \d\.\d\d\.\d\d\d\d\.\d\d", aboutText)
                    Assert.Equal(2, messages)
                    ' With Shift held, the program wrote a log to the desktop.
                    Assert.NotEmpty(Directory.GetFiles(desktop, "*.log"))
                Finally
                    CloseMenu(menu)
                    If desktopMade Then
                        Directory.Delete(desktop, True)
                    Else
                        ' Only logs that appeared during the test are deleted.
                        For Each log As String In Directory.GetFiles(desktop, "*.log").Except(logsBefore)
                            File.Delete(log)
                        Next
                    End If
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub UpdateButtonCountsTheUpdatesAndAppliesThemAndExitEndsTheProgram()
        ProgramThread.Run(
            Sub()
                Prepare()
                ' The support site: its update list and the update program.
                Dim site As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mos-site-" & Guid.NewGuid().ToString("N"))).FullName
                File.Copy(RepositoryPath("stubs", "SupportSite", "site", "UpdateInfo.xml"), Path.Combine(site, "UpdateInfo.xml"))
                File.Copy(Path.Combine(OutputFolder, "UpdateProgram.exe"), Path.Combine(site, "UpdateProgram.exe"))
                My.Resources.SupportSiteUrl = FileUrl(site)
                Dim versionFile As String = Path.Combine(Application.StartupPath, "Version")
                ' The Version file beside the executable is deleted, so the one read below is the
                ' file the update wrote. File.Delete does not throw when the file is missing.
                File.Delete(versionFile)
                ' The last update version is set below the one the update list holds,
                ' 5.00.1200.00. The program then counts that entry as one update.
                SettingUtility.Instance.LastUpdateVersion = "5.00.1100.00"

                Dim menu As MenuForm = Nothing
                Dim captions As New List(Of String)
                Dim listed As List(Of String) = Nothing
                Dim pressed As Boolean = False
                Try
                    ' The program's own Main runs the message loop here, so this timer drives the
                    ' whole run.
                    Using timer As New System.Windows.Forms.Timer() With {.Interval = 200}
                        Dim started As Stopwatch = Stopwatch.StartNew()
                        AddHandler timer.Tick,
                            Sub()
                                ' The menu is taken once the program has shown it. Ticks before
                                ' that do nothing.
                                menu = If(menu, Application.OpenForms.OfType(Of MenuForm)().FirstOrDefault())
                                If menu Is Nothing Then Return
                                Dim updateButton As Button = Find(Of Button)(menu, "UpdateButton")
                                ' A shown modal form is the question whether to apply the updates.
                                Dim question As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(form) form.Modal AndAlso form.Visible)
                                If question IsNot Nothing Then
                                    ' Asked whether to apply the updates the panel lists.
                                    listed = Find(Of DataGridView)(menu, "UpdateInfoDataGridView").Rows.Cast(Of DataGridViewRow)().Where(Function(row) Not row.IsNewRow).Select(Function(row) CStr(row.Cells(0).Value)).ToList()
                                    question.DialogResult = DialogResult.Yes
                                ElseIf Not pressed AndAlso updateButton.Text.EndsWith(")") Then
                                    ' Pressed from the message queue, so that the timer answers the question the button asks.
                                    pressed = True
                                    captions.Add(updateButton.Text)
                                    ' Queued, so that the click's question blocks in its own modal
                                    ' loop while later ticks answer it. After the click the
                                    ' caption is recorded again and Exit is pressed.
                                    menu.BeginInvoke(New Action(
                                        Sub()
                                            updateButton.PerformClick()
                                            captions.Add(updateButton.Text)
                                            Find(Of Button)(menu, "ExitButton").PerformClick()
                                        End Sub))
                                ElseIf started.Elapsed.TotalSeconds > 60 Then
                                    ' After 60 seconds the message loop is ended, so that Main
                                    ' returns and the asserts fail instead of the test hanging.
                                    Application.Exit()
                                End If
                            End Sub
                        timer.Start()
                        ' Runs with no command line arguments and returns when the program ends.
                        Global.Zalrovan.Mos.Core.Main.Main(New ReadOnlyCollection(Of String)(New List(Of String)), False)
                    End Using

                    ' Before the update, the caption carries the count of one update. After it,
                    ' the caption has no count.
                    Assert.Equal({"更新プログラムの確認 (1)", "更新プログラムの確認"}, captions)
                    Assert.Equal({"5.00.1200.00"}, listed)
                    Assert.Equal("5.00.1200.00", File.ReadAllText(versionFile))
                    Assert.Equal("5.00.1200.00", SettingUtility.Instance.LastUpdateVersion)
                    ' Exit disposed the menu.
                    Assert.True(menu.IsDisposed)
                Finally
                    ' CloseMenu runs even if the program ended without the menu being found.
                    If menu IsNot Nothing Then CloseMenu(menu)
                    File.Delete(versionFile)
                    SettingUtility.Instance.LastUpdateVersion = Nothing
                    Directory.Delete(site, True)
                End Try
            End Sub)
    End Sub

End Class

''' <summary>
''' Mouse clicks and the Shift key sent to the program's windows through the X server, where the
''' user's input comes from (the tests run under Xvfb).
''' </summary>
Friend Module XInput

    ''' <summary>
    ''' X11 event types and the input masks XSendEvent uses to pick which clients receive the event.
    ''' </summary>
    Private Const KeyPress As Integer = 2
    Private Const KeyRelease As Integer = 3
    Private Const ButtonPress As Integer = 4
    Private Const ButtonRelease As Integer = 5
    Private Const KeyPressMask As Integer = 1
    Private Const KeyReleaseMask As Integer = 2
    Private Const ButtonPressMask As Integer = 4
    Private Const ButtonReleaseMask As Integer = 8
    ''' <summary>
    ''' The state bits for Shift held and for the left button held.
    ''' </summary>
    Private Const ShiftMask As UInteger = 1
    Private Const Button1Mask As UInteger = 256
    ''' <summary>
    ''' The keysym of the left Shift key. Its keycode on the server is looked up in ShiftKeycode.
    ''' </summary>
    Private Const ShiftKeysym As Integer = &HFFE1

    ''' <summary>XKeyEvent and XButtonEvent, which share their layout, in the 192 bytes of an XEvent.</summary>
    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XInputEvent
        ''' <summary>
        ''' Fields follow XKeyEvent in order. The X long fields (serial, window ids, time) are
        ''' IntPtr so that their sizes match on 32 and 64 bits.
        ''' </summary>
        Public Type As Integer
        Public Serial As IntPtr
        Public SendEvent As Integer
        Public Display As IntPtr
        Public Window As IntPtr
        Public Root As IntPtr
        Public Subwindow As IntPtr
        Public Time As IntPtr
        Public X As Integer
        Public Y As Integer
        Public XRoot As Integer
        Public YRoot As Integer
        Public State As UInteger
        Public Detail As UInteger
        Public SameScreen As Integer
    End Structure

    <DllImport("libX11")>
    Private Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function

    <DllImport("libX11")>
    Private Function XCloseDisplay(display As IntPtr) As Integer
    End Function

    <DllImport("libX11")>
    Private Function XKeysymToKeycode(display As IntPtr, keysym As IntPtr) As Byte
    End Function

    ''' <summary>
    ''' The event mask is an X long, hence IntPtr. The event is passed ByRef, as the pointer
    ''' XSendEvent takes.
    ''' </summary>
    <DllImport("libX11")>
    Private Function XSendEvent(display As IntPtr, window As IntPtr, propagate As Boolean, eventMask As IntPtr, ByRef inputEvent As XInputEvent) As Integer
    End Function

    <DllImport("libX11")>
    Private Function XFlush(display As IntPtr) As Integer
    End Function

    Private Sub Send(control As Control, type As Integer, eventMask As Integer, x As Integer, y As Integer, detail As UInteger, state As UInteger)
        ' Each event gets its own display connection, closed in Finally.
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Try
            ' The time (ms) tells two clicks from a double click.
            Dim inputEvent As New XInputEvent With {.Type = type, .SendEvent = 1, .Display = display, .Window = control.Handle, .Time = New IntPtr(Environment.TickCount And Integer.MaxValue), .X = x, .Y = y, .Detail = detail, .State = state, .SameScreen = 1}
            XSendEvent(display, control.Handle, True, New IntPtr(eventMask), inputEvent)
            ' Flushed before the connection closes, so the event reaches the server.
            XFlush(display)
        Finally
            XCloseDisplay(display)
        End Try
        ' About 100 ms of pumping lets the program handle the event before the caller goes on.
        For i As Integer = 1 To 10
            Application.DoEvents()
            Thread.Sleep(10)
        Next
    End Sub

    Private Function ShiftKeycode() As UInteger
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Try
            ' The keycode for the Shift keysym, as a byte widened to UInteger. This is the Detail
            ' that key events need.
            Return XKeysymToKeycode(display, New IntPtr(ShiftKeysym))
        Finally
            XCloseDisplay(display)
        End Try
    End Function

    ''' <summary>Clicks a grid cell (near its left edge, halfway down) with the left button.</summary>
    Public Sub ClickCell(grid As DataGridView, columnIndex As Integer, rowIndex As Integer)
        ' With cutOverflow False, the rectangle is the whole cell, in the grid's client
        ' coordinates, which are the ones the event's X and Y use.
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(columnIndex, rowIndex, False)
        ' For a cell at x 100, y 40 and height 22, the click lands at (104, 51).
        Dim x As Integer = cell.Left + 4
        Dim y As Integer = cell.Top + cell.Height \ 2
        ' The press carries no state. The release carries Button1Mask, since X reports the state
        ' as it stood before the event, with the button still down.
        Send(grid, ButtonPress, ButtonPressMask, x, y, 1, 0)
        Send(grid, ButtonRelease, ButtonReleaseMask, x, y, 1, Button1Mask)
    End Sub

    ''' <summary>Presses Shift (and keeps it down) in the form.</summary>
    Public Sub PressShift(form As Form)
        ' The press carries no state, because Shift is not yet down when it happens.
        Send(form, KeyPress, KeyPressMask, 0, 0, ShiftKeycode(), 0)
    End Sub

    Public Sub ReleaseShift(form As Form)
        ' The release carries ShiftMask, because Shift is still down when it happens.
        Send(form, KeyRelease, KeyReleaseMask, 0, 0, ShiftKeycode(), ShiftMask)
    End Sub

End Module

Namespace My.Resources

    ''' <summary>
    ''' The rest of the program resources Core reads through AssemblyUtility, with the test assembly
    ''' as the program (as the Excel program has them).
    ''' </summary>
    Partial Friend Module Resources
        ''' <summary>
        ''' These values are read through AssemblyUtility, with this test assembly as the program.
        ''' </summary>
        Friend ReadOnly Property BaseColor As String = "#217346"
        Friend ReadOnly Property CourseApplicationExtension As String = ".xlsx,.xlsm"
        ''' <summary>
        ''' Two formats separated by a comma. QuestionFileName uses the first, so question 2 of test
        ''' 1 is "e01-02.xlsx".
        ''' </summary>
        Friend ReadOnly Property QuestionFileNameFormat As String = "e{0}-{1}.xlsx,e{0}-{1}.xlsm"
        Friend ReadOnly Property ResourceFileNameFormat As String = "e{0}-{1}.xlsx"
        Friend ReadOnly Property AnswerFileNameFormat As String = "e{0}-{1}.xlsx,e{0}-{1}.xlsm"
        ''' <summary>
        ''' The four placeholders are filled in order by whoever formats this base.
        ''' </summary>
        Friend ReadOnly Property InstructionBase As String = "<html><body><div>{0}</div><div>{1}</div><div>{2}</div><div>{3}</div></body></html>"

        ''' <summary>
        ''' A 1×1 bitmap as the title image, and the system's application icon as the program's
        ''' icon.
        ''' </summary>
        Friend ReadOnly Property Title As New Global.System.Drawing.Bitmap(1, 1)
        Friend ReadOnly Property MosIcon As Global.System.Drawing.Icon = Global.System.Drawing.SystemIcons.Application
    End Module

End Namespace
