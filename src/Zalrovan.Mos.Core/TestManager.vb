Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl

''' <summary>
''' 試験の実施を管理します。
''' </summary>
Public Class TestManager

    ''' <summary>
    ''' 唯一のインスタンスです。
    ''' </summary>
    Public Shared ReadOnly Property Instance As New TestManager()

    ''' <summary>
    ''' Office 2013 が使われるとき True です (False のときは 2016)。プログラムの起動時に設定されます。
    ''' </summary>
    Public Property Has2013 As Boolean

    ''' <summary>
    ''' 本番モードの採点で、作業ファイルの代わりに DebugRealPath (Nothing のときは前回の解答ファイル) を採点するとき True です。
    ''' </summary>
    Public Property IsDebugReal As Boolean

    ''' <summary>
    ''' IsDebugReal のときに採点するファイルです。
    ''' </summary>
    Public Property DebugRealPath As FileInfo

    ''' <summary>
    ''' 実施中の試験です。
    ''' </summary>
    Public Property CurrentTestContent As TestContent

    ''' <summary>
    ''' 試験のコースです。
    ''' </summary>
    Public Property CourseApplication As CourseApplication

    ''' <summary>
    ''' 問題集と成績のデータセットです。
    ''' </summary>
    Public Property DataSource As MosDataSet

    ''' <summary>
    ''' 試験が終了したときに発生します。
    ''' </summary>
    Public Event TestFinished(testContent As TestContent)

    ''' <summary>
    ''' 試験が中止されたときに発生します。
    ''' </summary>
    Public Event TestAborted(testContent As TestContent)

    ''' <summary>
    ''' 試験中にエラーが発生したときに発生します。
    ''' </summary>
    Public Event TestErrored(testContent As TestContent)

#Region "フィールド"

    ''' <summary>
    ''' 設定クラス名のフォーマット ({0} 分類)。問題ごとの設定クラスには "_{問題番号 2 桁}" が付きます。
    ''' </summary>
    Private Const SettingsWorkerClassNameFormat As String = "SettingsWorker{0}"

    ''' <summary>
    ''' 起動クラス名のフォーマット ({0} 分類)。問題ごとの起動クラスには "_{問題番号 2 桁}" が付きます。
    ''' </summary>
    Private Const StartupWorkerClassNameFormat As String = "StartupWorker{0}"

    ''' <summary>
    ''' 試験中のコマンドフォームです。
    ''' </summary>
    Private WithEvents _commandForm As CommandForm

    ''' <summary>
    ''' 試験中のインストラクションフォームです。
    ''' </summary>
    Private _instructionsForm As InstructionsForm

    ''' <summary>
    ''' 問題ファイルを開いている Office アプリケーションです。
    ''' </summary>
    Private _officeManager As AbstractOfficeManager

    ''' <summary>
    ''' 出題中の設定クラスです。採点の後に元に戻します。
    ''' </summary>
    Private ReadOnly _settingsWorkers As New List(Of AbstractSettingsWorker)

    ''' <summary>
    ''' 出題中の起動クラスです。採点の後に元に戻します。
    ''' </summary>
    Private ReadOnly _startupWorkers As New List(Of AbstractStartupWorker)

    ''' <summary>
    ''' 所要時間を表示するタイマーです。
    ''' </summary>
    Private WithEvents _timer As New Timer() With {.Interval = 1000}

    ''' <summary>
    ''' 所要時間を計ります。一時停止中と確認の間は止まります。
    ''' </summary>
    Private ReadOnly _stopwatch As New Stopwatch()

#End Region

#Region "試験の開始"

    ''' <summary>
    ''' 試験を開始します。問題ファイルを開き、インストラクションとコマンドフォームを表示します。
    ''' 試験の終了、中止、エラーは TestFinished、TestAborted、TestErrored で通知されます。
    ''' </summary>
    ''' <param name="testContent">実施する試験。</param>
    Public Sub StartTest(testContent As TestContent)
        ' CurrentTestContent is set before the Try so that ErrorTest can raise TestErrored with
        ' this test even when preparation fails at once. OpenQuestion, GetQuestions, GetWorkers
        ' and ShowQuestion all read the test from this property, not from the parameter.
        CurrentTestContent = testContent
        Try
            ' Questions are refreshed only when the content asks for it, and before anything below
            ' reads Questions or CurrentQuestion.
            If testContent.IsNeedRefresh Then
                testContent.RefreshQuestions()
            End If
            ' The previous test's elapsed time is cleared here, but timing does not start until
            ' StartTimer at the end, so preparation is not counted.
            _stopwatch.Reset()

            ' 準備の間は進行状況フォームを表示する
            Using progressForm As New ProgressForm()
                ' Refresh paints the progress form at once, because the copying and Office
                ' start-up below run synchronously on this thread.
                progressForm.Show()
                progressForm.Refresh()

                ' インストラクションの完成例の画像は、作業フォルダからの相対パスで参照される
                My.Computer.FileSystem.CopyDirectory(FileUtility.ResultImagesPath.FullName, Path.Combine(FileUtility.WorkPath.FullName, "ResultImages"), True)

                ' The question must be opened before the forms are built, because ShowQuestion
                ' calls Tile, which positions the window of _officeManager.
                OpenQuestion()

                _instructionsForm = New InstructionsForm()
                ' Assigning the WithEvents field hooks the command form's handlers below.
                ' RequiredTime starts at zero, matching the stopwatch reset above.
                _commandForm = New CommandForm(testContent.TestMode) With {
                    .CourseName = AssemblyUtility.GetCourseName(),
                    .TestContent = testContent,
                    .TaskCount = testContent.Questions.Count,
                    .RequiredTime = TimeSpan.Zero}
                ShowQuestion()
            End Using

            _instructionsForm.Show()
            _commandForm.Show()
            ' 表示でフォームが既定の位置に移るので、表示してから並べる
            Tile()
            _commandForm.ShowFront()
            ' Timing starts only after every window is shown and placed.
            StartTimer()
        Catch ex As Exception
            ' Any failure during preparation, including a failed Office start, goes to ErrorTest.
            ' It undoes whatever workers and files were already set up and raises TestErrored, so
            ' no exception reaches the caller.
            ErrorTest(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 現在の問題を出題します。設定クラスで Office の設定を変更してから、問題ファイルを開きます。
    ''' 本番モードでは、試験のすべての問題の設定クラスを使います。
    ''' </summary>
    Private Sub OpenQuestion()
        Dim testContent As TestContent = CurrentTestContent

        ' 設定クラスはファイルを開く前に実行する
        For Each worker As AbstractSettingsWorker In GetWorkers(Of AbstractSettingsWorker)(SettingsWorkerClassNameFormat)
            ' Each worker is recorded right after it initialises, so RollbackQuestion finalises
            ' exactly those that ran. If a later one throws, the earlier ones are still in the
            ' list for ErrorTest to roll back.
            worker.InitializeSettings()
            _settingsWorkers.Add(worker)
        Next

        ' 解答フォームが表示する標準解答を、問題ごとに出力する
        If testContent.TestMode = TestMode.Practice Then
            ' Only practice mode writes the answer-method page, and only for the current question.
            OutputAnswerMethodHtml(testContent.CurrentQuestion)
        End If

        ' Reset calls OpenQuestionFile on its own, so the settings workers stay applied across a
        ' reset while the file and the startup workers are redone.
        OpenQuestionFile()
    End Sub

    ''' <summary>
    ''' 問題ファイル (本番モードでは試験のファイル) と資料ファイルを資料フォルダにコピーして開き、起動クラスを実行します。
    ''' </summary>
    Private Sub OpenQuestionFile()
        Dim testContent As TestContent = CurrentTestContent

        Dim questionFile As FileInfo
        ' Real mode opens one test-wide file that holds every question. Practice mode opens the
        ' current question's own file.
        If testContent.TestMode = TestMode.Real Then
            questionFile = FileUtility.GetTestFileInfo(testContent.TestRow)
        Else
            questionFile = FileUtility.GetQuestionFileInfo(testContent.CurrentQuestion)
        End If

        ' Resource files are copied for each question being asked: all of them in real mode, one
        ' in practice. A question without a resource file is skipped.
        For Each question As MosDataSet.QuestionRow In GetQuestions()
            Dim resourceFile As FileInfo = FileUtility.GetResourceFileInfo(question)
            If resourceFile.Exists Then
                FileUtility.CopyToMyDocument(resourceFile)
            End If
        Next

        ' The working copy is stored on the content. Saving, marking, reading the work file and
        ' RemoveQuestionFiles all use this copy, not the source file.
        testContent.CurrentQuestionFile = FileUtility.CopyToMyDocument(questionFile)

        ' The Office application is chosen from the copied file's name.
        _officeManager = OfficeManagerFactory.GetManagerByFileName(testContent.CurrentQuestionFile.Name)
        _officeManager.Open(testContent.CurrentQuestionFile.FullName)
        _officeManager.Visible = True

        ' 起動クラスはファイルを開いた後に実行する
        For Each worker As AbstractStartupWorker In GetWorkers(Of AbstractStartupWorker)(StartupWorkerClassNameFormat)
            ' OfficeManager is assigned before InitializeStartup so the worker can act on the open
            ' document. Each worker is listed so CloseQuestionFile can roll it back.
            worker.OfficeManager = _officeManager
            worker.InitializeStartup()
            _startupWorkers.Add(worker)
        Next
    End Sub

    ''' <summary>
    ''' 出題する問題を取得します。本番モードでは試験のすべての問題、練習モードでは現在の問題です。
    ''' </summary>
    Private Function GetQuestions() As List(Of MosDataSet.QuestionRow)
        If CurrentTestContent.TestMode = TestMode.Real Then
            Return CurrentTestContent.Questions
        End If
        ' Practice mode wraps the current question in a one-item list, so both modes are looped
        ' over in the same way.
        Return New List(Of MosDataSet.QuestionRow) From {CurrentTestContent.CurrentQuestion}
    End Function

    ''' <summary>
    ''' 試験単位 ({分類}) と、出題する問題ごと ({分類}_{問題番号 2 桁}) のクラスを、この順にプログラムのアセンブリから作成します。
    ''' </summary>
    Private Function GetWorkers(Of T As Class)(classNameFormat As String) As List(Of T)
        ' For example, with Sort 3, questions numbered 1 and 12, and the settings format, the
        ' names are SettingsWorker3, SettingsWorker3_01 and SettingsWorker3_12, in that order.
        Dim testClassName As String = String.Format(classNameFormat, CurrentTestContent.TestRow.Sort)
        Dim classNames As New List(Of String) From {testClassName}
        For Each question As MosDataSet.QuestionRow In GetQuestions()
            classNames.Add(String.Format("{0}_{1}", testClassName, question.Number.ToString("00")))
        Next

        Dim workers As New List(Of T)
        For Each className As String In classNames
            Dim worker As T = AssemblyUtility.GetWorker(Of T)(className)
            ' A Nothing result is skipped, so a test or question may have no worker of its own.
            ' The order of the workers follows the order of the names.
            If worker IsNot Nothing Then
                workers.Add(worker)
            End If
        Next
        Return workers
    End Function

    ''' <summary>
    ''' 現在の問題のインストラクションを表示し、コマンドフォームの進捗を更新して、画面を並べます。
    ''' </summary>
    Private Sub ShowQuestion()
        Dim testContent As TestContent = CurrentTestContent
        ' Real mode writes instructions for the whole test by its ID. Practice mode writes them
        ' only for the questions from GetQuestions.
        If testContent.TestMode = TestMode.Real Then
            InstructionUtility.OutputHtmlReal(DataSource, testContent.TestRow.TestId)
        Else
            InstructionUtility.OutputHtmlPractice(DataSource, GetQuestions())
        End If
        _instructionsForm.NavigationUrl = FileUtility.GetInstructionsFileInfo().FullName

        ' TaskIndex is 1-based while CurrentQuestionIndex is 0-based: index 0 shows task 1.
        _commandForm.TaskIndex = testContent.CurrentQuestionIndex + 1
        Tile()
    End Sub

    ''' <summary>
    ''' 問題の標準解答 (解答手順) の HTML を、Files\AnswerMethod.xslt で作業フォルダに出力します。解答フォームがこれを表示します。
    ''' </summary>
    ''' <param name="questionRow">問題。</param>
    Public Sub OutputAnswerMethodHtml(questionRow As MosDataSet.QuestionRow)
        ' The answer data set holds only this question and is disposed once the page is written.
        Using answerDataSet As MosDataSet = DataSetUtility.NewAnswerDataSet(DataSource, New List(Of MosDataSet.QuestionRow) From {questionRow})
            ' The data set's XML is re-read as an XPathDocument so the XSLT can run over it.
            Dim xpathDocument As New XPathDocument(XmlReader.Create(New StringReader(answerDataSet.GetXml)))

            Dim transform As New XslCompiledTransform()
            transform.Load(FileUtility.GetSourceFileInfo("AnswerMethod.xslt").FullName)

            ' Every call overwrites the same answer-method file. The writer is closed before the
            ' Using block disposes it.
            Using writer As New XmlTextWriter(FileUtility.GetAnswerMethodFileInfo().FullName, Encoding.UTF8)
                transform.Transform(xpathDocument, writer)
                writer.Close()
            End Using
        End Using
    End Sub

#End Region

#Region "タイルとタイマー"

    ''' <summary>
    ''' 画面の下から順にコマンドフォームとインストラクションフォームを並べ、残りの上側に Office アプリケーションを並べます。
    ''' </summary>
    Private Sub Tile()
        ' For example, with a working area from 0 to 1040, a command form of height 100 and an
        ' instructions form of height 300, the command form goes to y=940 and the instructions
        ' form to y=640. Office then gets top 0 and height 640. The command form is lowest because
        ' it comes first in the array.
        Dim workingArea As Rectangle = Screen.PrimaryScreen.WorkingArea
        Dim bottom As Integer = workingArea.Bottom
        For Each tileForm As ITileForm In New ITileForm() {_commandForm, _instructionsForm}
            Dim form As Form = DirectCast(tileForm, Form)
            bottom -= form.Height
            form.SetBounds(workingArea.Left, bottom, workingArea.Width, form.Height)
        Next
        ' The instructions form is given its current band as its maximized bounds.
        _instructionsForm.SetMaximizedBounds(_instructionsForm.Bounds)

        ' The window is set to Normal first so that it takes the explicit position and size set
        ' below.
        _officeManager.WindowState = FormWindowState.Normal
        _officeManager.Top = workingArea.Top
        _officeManager.Left = workingArea.Left
        _officeManager.Width = workingArea.Width
        _officeManager.Height = bottom - workingArea.Top
    End Sub

    ''' <summary>
    ''' 所要時間の計測を開始 (再開) します。
    ''' </summary>
    Public Sub StartTimer()
        ' Start on a running Stopwatch has no effect, so a second StartTimer does not double-count
        ' time.
        _stopwatch.Start()
        _timer.Start()
    End Sub

    ''' <summary>
    ''' 所要時間の計測を止めます。
    ''' </summary>
    Public Sub StopTimer()
        ' A stopped Stopwatch keeps its elapsed time, and StartTimer resumes from there. This is
        ' how pauses are left out of the total.
        _timer.Stop()
        _stopwatch.Stop()
    End Sub

    ''' <summary>
    ''' 所要時間を表示し、Office アプリケーションの大きさが変わっていれば並べ直します。
    ''' </summary>
    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        _commandForm.RequiredTime = _stopwatch.Elapsed
        ' The window is re-tiled only when the manager reports a change and Office shows no modal
        ' dialog. The silent check avoids showing a message box on every one-second tick.
        If _officeManager.IsNeedReTile() AndAlso CheckOfficeApplicationDialog(True) Then
            Tile()
        End If
    End Sub

    ''' <summary>
    ''' Office アプリケーションがダイアログを表示していないかを確認します。
    ''' </summary>
    ''' <param name="isSilent">True のときは、ダイアログを表示していてもメッセージを表示しません。</param>
    ''' <returns>ダイアログを表示していなければ True。</returns>
    Public Function CheckOfficeApplicationDialog(isSilent As Boolean) As Boolean
        ' When no Office manager exists yet, the check counts as passing.
        If _officeManager Is Nothing OrElse Not _officeManager.HasModalWindow() Then
            Return True
        End If
        If Not isSilent Then
            MessageBox.Show(My.Resources.MessageCloseOfficeDialog, AssemblyUtility.GetApplicationName(Nothing),
                            MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            ' Office is activated so the user sees the dialog that has to be closed.
            _officeManager.Activate()
        End If
        Return False
    End Function

#End Region

#Region "コマンドフォームのイベント"

    ''' <summary>
    ''' テスト中止: 採点も保存もせずに問題ファイルを閉じ、設定を元に戻して、試験を中止します。
    ''' </summary>
    Private Sub _commandForm_AbortTestClicked(sender As Object, e As EventArgs) Handles _commandForm.AbortTestClicked
        Dim testContent As TestContent = CurrentTestContent
        Try
            ' Startup workers and Office are undone before the settings workers, the reverse of
            ' the order in which they were set up. If any step throws, ErrorTest raises
            ' TestErrored and TestAborted is not raised.
            CloseQuestionFile()
            RollbackQuestion()
            CloseForms()
        Catch ex As Exception
            ErrorTest(ex)
            Return
        End Try
        RaiseEvent TestAborted(testContent)
    End Sub

    ''' <summary>
    ''' 一時停止/再開: 一時停止の間は所要時間の計測を止めます。
    ''' </summary>
    Private Sub _commandForm_PauseTestClicked(sender As Object, e As CommandForm.PauseTestClickedEventArgs) Handles _commandForm.PauseTestClicked
        If e.IsPause Then
            StopTimer()
        Else
            StartTimer()
        End If
    End Sub

    ''' <summary>
    ''' タイル: Office アプリケーションとフォームを並べ直します。
    ''' </summary>
    Private Sub _commandForm_TileClicked(sender As Object, e As EventArgs) Handles _commandForm.TileClicked
        Tile()
    End Sub

    ''' <summary>
    ''' 動画解答の再生後: 再生で隠れた Office アプリケーションとフォームを並べ直します。
    ''' </summary>
    Private Sub _commandForm_MoviePlayed(sender As Object, e As EventArgs) Handles _commandForm.MoviePlayed
        Tile()
    End Sub

    ''' <summary>
    ''' リセット: 作業中のファイルを保存せずに閉じ、問題ファイルをコピーし直して開きます。
    ''' </summary>
    Private Sub _commandForm_ResetClicked(sender As Object, e As EventArgs) Handles _commandForm.ResetClicked
        Try
            CloseQuestionFile()
            OpenQuestionFile()
            Tile()
            ' StartTimer resumes timing in case the test was paused, and has no effect if timing
            ' is already running.
            StartTimer()
        Catch ex As Exception
            ErrorTest(ex)
        End Try
    End Sub

    ''' <summary>
    ''' 終了/採点: 本番モードでは試験のすべての問題を採点して成績を保存し、練習モードでは現在の問題を採点して結果を表示します。
    ''' </summary>
    Private Sub _commandForm_MarkResultClicked(sender As Object, e As EventArgs) Handles _commandForm.MarkResultClicked
        Try
            If CurrentTestContent.TestMode = TestMode.Real Then
                FinishRealTest()
            Else
                MarkPracticeQuestion()
            End If
        Catch ex As Exception
            ErrorTest(ex)
        End Try
    End Sub

#End Region

#Region "採点"

    ''' <summary>
    ''' 作業ファイルを保存し、出題した問題を採点クラスで採点します。問題のすべてのタスクが正解のとき、その問題は正解です。
    ''' </summary>
    ''' <returns>問題ごとの正否 (出題の順)。</returns>
    Private Function MarkQuestions() As Dictionary(Of MosDataSet.QuestionRow, Boolean)
        Dim testContent As TestContent = CurrentTestContent
        ' The document is saved to the working copy's path so the verifiers read the user's
        ' current state from disk.
        _officeManager.Save(testContent.CurrentQuestionFile.FullName)

        Dim results As New Dictionary(Of MosDataSet.QuestionRow, Boolean)
        For Each question As MosDataSet.QuestionRow In GetQuestions()
            Dim isSuccess As Boolean = True
            For Each verifier As AbstractVerifier In VerifierFactory.GetVerifiers(question).Values
                ' The verifier is called before AndAlso, so every verifier runs even after one has
                ' failed. A question with no verifiers counts as correct.
                isSuccess = verifier.isSuccess(question, testContent.CurrentQuestionFile, testContent.TestMode) AndAlso isSuccess
            Next
            results.Add(question, isSuccess)
        Next
        Return results
    End Function

    ''' <summary>
    ''' 練習モードの問題を採点して採点結果フォームを表示し、選ばれた操作 (もう一度、次へ) に進みます。
    ''' 練習モードの採点結果は保存しません。
    ''' </summary>
    Private Sub MarkPracticeQuestion()
        Dim testContent As TestContent = CurrentTestContent
        ' Marking comes before CloseQuestionFile because saving needs the document to be open.
        Dim results As Dictionary(Of MosDataSet.QuestionRow, Boolean) = MarkQuestions()
        CloseQuestionFile()
        RollbackQuestion()

        Dim detailRows As New List(Of MosDataSet.TestResultDetailRow)
        For Each result As KeyValuePair(Of MosDataSet.QuestionRow, Boolean) In results
            ' The rows are created but never added to the table, so practice results are not
            ' saved. Each row takes the current question's number, because practice asks one
            ' question at a time.
            Dim detailRow As MosDataSet.TestResultDetailRow = DataSource.TestResultDetail.NewTestResultDetailRow()
            detailRow.Number = testContent.CurrentQuestionIndex + 1
            detailRow.QuestionId = result.Key.QuestionId
            detailRow.IsSuccess = result.Value
            detailRows.Add(detailRow)
        Next

        Dim navigateOption As NavigateOption
        Using markResultForm As New MarkResultForm()
            markResultForm.TestContent = testContent
            markResultForm.CurrentQuestionIndex = testContent.CurrentQuestionIndex
            markResultForm.TestResultRows = detailRows
            ' The dialog is owned by the command form and blocks until it is closed.
            markResultForm.ShowDialog(_commandForm)
            navigateOption = markResultForm.NavigateOption
        End Using

        ' もう一度は同じ問題を、次へは次の問題を出題する。最後の問題の次へと、閉じられたときは試験を終了する
        If navigateOption = NavigateOption.ToNext AndAlso Not testContent.CurrentIsLastQuestion Then
            testContent.CurrentQuestionIndex += 1
        ElseIf navigateOption <> NavigateOption.ToRetry Then
            CloseForms()
            RaiseEvent TestFinished(testContent)
            Return
        End If

        ' Reopening reruns the settings workers, which were rolled back above, and rewrites the
        ' instructions.
        OpenQuestion()
        ShowQuestion()
        StartTimer()
    End Sub

    ''' <summary>
    ''' 本番モードの試験を採点し、成績 (得点、合否、所要時間、作業ファイル) と問題ごとの正否を成績ファイルに保存して、試験を終了します。
    ''' </summary>
    Private Sub FinishRealTest()
        Dim testContent As TestContent = CurrentTestContent
        Dim results As Dictionary(Of MosDataSet.QuestionRow, Boolean) = MarkQuestions()
        CloseQuestionFile()
        ' The file is read after Quit has closed it, and before RollbackQuestion deletes the
        ' question files.
        Dim workFile As Byte() = File.ReadAllBytes(testContent.CurrentQuestionFile.FullName)
        RollbackQuestion()

        ' 得点は満点を正解した問題の割合で按分する (切り捨て)。合格点以上で合格
        Dim successCount As Integer = results.Values.Where(Function(isSuccess) isSuccess).Count()
        ' Multiplying before the integer division keeps precision while truncating the result:
        ' with a full score of 1000 and 7 of 9 correct, 7000 \ 9 = 777. If there are no results,
        ' the division by zero throws and ends in ErrorTest.
        Dim point As Integer = AssemblyUtility.GetFullPoint() * successCount \ results.Count

        ' The test passes when the point reaches the success point; for example, 777 passes
        ' against a success point of 700.
        Dim testResultRow As MosDataSet.TestResultRow = DataSource.TestResult.AddTestResultRow(
            testContent.TestRow, AssemblyUtility.GetSuccessPoint() <= point, Date.Now, point, _stopwatch.Elapsed, workFile, testContent.CurrentQuestionFile.Name)
        Dim number As Integer = 0
        For Each result As KeyValuePair(Of MosDataSet.QuestionRow, Boolean) In results
            ' Detail numbers are 1-based and follow the dictionary's enumeration order.
            number += 1
            DataSource.TestResultDetail.AddTestResultDetailRow(testResultRow, number, result.Key, result.Value)
        Next
        DataSetUtility.SaveResultDataSet(DataSource)
        ' The new result's ID is stored on the content so that TestFinished handlers can find this
        ' result.
        testContent.TestResultId = testResultRow.TestResultId

        CloseForms()
        RaiseEvent TestFinished(testContent)
    End Sub

#End Region

#Region "試験の終了"

    ''' <summary>
    ''' 起動クラスを元に戻してから、Office アプリケーションを保存せずに閉じます。
    ''' </summary>
    Private Sub CloseQuestionFile()
        ' Startup workers are rolled back while Office is still open. The list is then cleared so
        ' that a later ErrorTest call does not roll them back a second time.
        For Each worker As AbstractStartupWorker In _startupWorkers
            worker.RollbackStartup()
        Next
        _startupWorkers.Clear()

        If _officeManager IsNot Nothing Then
            _officeManager.Quit(True)
        End If
    End Sub

    ''' <summary>
    ''' 設定クラスで変更した Office の設定を元に戻し、資料フォルダの問題ファイルを削除します。採点の後に呼びます。
    ''' </summary>
    Private Sub RollbackQuestion()
        ' Clearing the list after finalising means a repeated call, such as from ErrorTest,
        ' finalises nothing twice.
        For Each worker As AbstractSettingsWorker In _settingsWorkers
            worker.FinalizeSettings()
        Next
        _settingsWorkers.Clear()

        ' This deletes the working copies of CurrentTestContent. Real mode has already read the
        ' work file before this point.
        FileUtility.RemoveQuestionFiles(CurrentTestContent)
    End Sub

    ''' <summary>
    ''' 所要時間の計測を止め、インストラクションフォームとコマンドフォームを閉じます。
    ''' </summary>
    Private Sub CloseForms()
        ' The timer is stopped first so that Tick never runs against the command form after it is
        ' disposed and set to Nothing.
        StopTimer()
        ' どちらのフォームも Close ではユーザーによる終了として取り消されるため、破棄して閉じる
        If _instructionsForm IsNot Nothing Then
            _instructionsForm.Dispose()
            _instructionsForm = Nothing
        End If
        If _commandForm IsNot Nothing Then
            _commandForm.Dispose()
            ' Setting the WithEvents field to Nothing unhooks its handlers, and a repeated
            ' CloseForms then skips disposal.
            _commandForm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 試験中のエラーを記録し、Office アプリケーションと設定を元に戻して、TestErrored を発生させます。
    ''' </summary>
    Private Sub ErrorTest(ex As Exception)
        LogUtility.WriteException(ex, TraceEventType.Error, "試験の実施")
        CloseQuestionFile()
        RollbackQuestion()
        CloseForms()
        ' StartTest sets CurrentTestContent before its Try, so this always carries the test that
        ' failed.
        RaiseEvent TestErrored(CurrentTestContent)
    End Sub

#End Region

End Class
