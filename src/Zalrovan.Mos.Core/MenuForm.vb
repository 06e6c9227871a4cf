' Acts as the main menu window that ties the test panels, test runs, update checks and result
' review together. The constructor loads one shared dataset and gives it to the embedded panels
' and the TestManager singleton, then subscribes to TestManager and UpdateManager events. Menu
' buttons switch the visible panel by bringing it to the front. StartTest hides the form while a
' test runs, and the finish, abort and error events bring it back through ShowWindow. The confirm
' handler writes a result's stored work file to the work folder, extracts it if zipped, opens it
' in Office on the right half of the screen and shows a result-images dialog on the left half,
' then rolls the application back.
Imports System.IO.Compression

Public Class MenuForm

    ''' <summary>
    ''' Assigned once in the constructor; the same instance is handed to every panel and to
    ''' TestManager, so rows added anywhere are seen by all of them.
    ''' </summary>
    Private ReadOnly _dataset As MosDataSet

    Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If Me.DesignMode Then
            ' The designer also constructs the form, so the runtime setup below, which needs
            ' resources, data files and singletons, is skipped there.
            Exit Sub
        End If

        ApplyResources()
        ' The dataset must be loaded before ApplyDataSet hands it out, and handlers are attached
        ' last so no event arrives before the panels have data.
        _dataset = DataSetUtility.GetDataSet()
        ApplyDataSet()
        ApplyHandler()
    End Sub

    Private Sub ApplyResources()
        SettingsButton.Visible = True

        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetFormText(Me)

        'メニューパネルの色を設定
        MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        'タイトルバナーの設定
        TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)

        'ボタンの色を設定リソースの色に変更する
        FormUtility.ApplyResourcesColorToFlatButton(TestListButton)
        FormUtility.ApplyResourcesColorToFlatButton(ResultHistoryButton)
        FormUtility.ApplyResourcesColorToFlatButton(SettingsButton)
        FormUtility.ApplyResourcesColorToFlatButton(ExitButton)
        FormUtility.ApplyResourcesColorToFlatButton(AboutButton)
        FormUtility.ApplyResourcesColorToFlatButton(AttentionButton)

        ' In trial mode the update button is hidden and disabled, but UpdateInfoChanged still sets
        ' its text through SetUpdateButtonText.
        If Main.IsTrial Then
            UpdateButton.Enabled = False
            UpdateButton.Visible = False
        Else
            FormUtility.ApplyResourcesColorToFlatButton(UpdateButton)
        End If

        '利用上の注意点ボタンを制御する
        Dim attentionFileInfo As System.IO.FileInfo = FileUtility.GetAttensionFileInfo()
        ' Checked only at construction; if the attention file appears or disappears later, the
        ' button does not change.
        Dim showButton As Boolean = attentionFileInfo.Exists
        AttentionButton.Visible = showButton
        AttentionButton.Enabled = showButton

    End Sub

    ''' <summary>
    ''' DataSetをそれぞれのフォームに伝搬する
    ''' </summary>
    Private Sub ApplyDataSet()
        Me.MainTestPanel.DataSource = _dataset
        Me.MainTestResultPanel.DataSource = _dataset
        Me.MainTestResultDetailPanel.DataSource = _dataset

        ' TestManager gets the same reference, so results it records during a test land in the
        ' dataset the panels display.
        TestManager.Instance.DataSource = _dataset
    End Sub

    ''' <summary>
    ''' イベントのハンドラーを設定する
    ''' </summary>
    Private Sub ApplyHandler()
        ' These handlers are added to long-lived singletons and are not removed anywhere in this
        ' class.
        AddHandler TestManager.Instance.TestFinished, AddressOf TestManager_TestFinished
        AddHandler TestManager.Instance.TestAborted, AddressOf TestManager_TestAborted
        AddHandler TestManager.Instance.TestErrored, AddressOf TestManager_TestErrored

        AddHandler UpdateManager.Instance.UpdateInfoChanged, AddressOf UpdateManager_UpdateInfoChanged
    End Sub

#Region "メニューボタンのクリックイベントの処理"

    Private Sub TestListButton_Click(sender As System.Object, e As System.EventArgs) Handles TestListButton.Click
        ' The main panels are stacked in one area; whichever was brought to the front last is the
        ' one visible.
        Me.MainTestPanel.BringToFront()
    End Sub

    Private Sub ResultHistoryButton_Click(sender As System.Object, e As System.EventArgs) Handles ResultHistoryButton.Click
        Me.MainTestResultPanel.BringToFront()
    End Sub

    Private Sub SettingsButton_Click(sender As System.Object, e As System.EventArgs) Handles SettingsButton.Click
        Using settingsForm As New SettingsForm()
            Dim dgResult As DialogResult = settingsForm.ShowDialog(Me)

            'キャンセルは何もしない
            If dgResult <> DialogResult.OK Then
                Exit Sub
            End If

        End Using

    End Sub

    Private Sub ExitButton_Click(sender As System.Object, e As System.EventArgs) Handles ExitButton.Click
        System.Windows.Forms.Application.Exit()
    End Sub

#End Region

#Region "サブメニューボタンのクリックイベントの処理"

    Private Sub AttentionButton_Click(sender As System.Object, e As System.EventArgs) Handles AttentionButton.Click

        Using op As New AttentionForm()
            op.StartPosition = FormStartPosition.CenterScreen
            op.ShowDialog(Me)
        End Using
    End Sub

    Private Sub AboutButton_Click(sender As System.Object, e As System.EventArgs) Handles AboutButton.Click
        Using op As New AboutForm()
            op.StartPosition = FormStartPosition.CenterScreen
            op.ShowDialog(Me)
        End Using
    End Sub

#End Region

#Region "アップデート処理"

    ''' <summary>
    ''' Updates are applied before the panel is shown, so it is up to date when it becomes visible.
    ''' </summary>
    Private Sub UpdateButton_Click(sender As System.Object, e As System.EventArgs) Handles UpdateButton.Click
        MainUpdatePanel.ApplyUpdates()
        MainUpdatePanel.BringToFront()
    End Sub

#End Region

    Private Sub MenuForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        If Me.DesignMode Then
            Exit Sub
        End If

        'フォーカスを先頭コントロールに移動
        If 0 < Me.MainTestPanel.TestListFlowLayoutPanel.Controls.Count Then
            ' Gives the first test tile keyboard focus; skipped when the list is empty, since
            ' Item(0) would throw.
            Me.MainTestPanel.TestListFlowLayoutPanel.Controls.Item(0).Focus()
        End If

        ''UpdateInfoの再読み込み
        Dim thread = New System.Threading.Thread(AddressOf UpdateManager.Instance.ReloadUpdateInfoBySupportSite)
        thread.Start()

    End Sub

    Private Sub TestManager_TestFinished(testContent As TestContent)

        ' Rebinding the same dataset makes the panels refresh with the result rows the finished
        ' test added.
        ApplyDataSet()

        ShowWindow()

        ' Only real-mode tests jump to the detail of the new result; practice runs just restore
        ' the menu.
        If (testContent IsNot Nothing) AndAlso (testContent.TestMode = Core.TestMode.Real) Then
            MainTestResultDetailPanel.TestResultId = testContent.TestResultId
            MainTestResultDetailPanel.BringToFront()
        End If
    End Sub

    Private Sub TestManager_TestAborted(testContent As TestContent)
        ShowWindow()
    End Sub

    Private Sub TestManager_TestErrored(testContent As TestContent)
        ShowWindow()
    End Sub

    Private Sub UpdateManager_UpdateInfoChanged(sender As Object, e As EventArgs)

        ' No update info and zero rows both give the plain label; for example, 3 rows give
        ' "更新プログラムの確認 (3)".
        If UpdateManager.Instance.UpdateInfo Is Nothing Then
            SetUpdateButtonText("更新プログラムの確認")
        Else
            Dim cnt = UpdateManager.Instance.UpdateInfo.UpdateInfo.Rows.Count
            Dim text As String = String.Empty
            If cnt = 0 Then
                text = "更新プログラムの確認"
            Else
                text = String.Format("更新プログラムの確認 ({0})", cnt)
            End If
            SetUpdateButtonText(text)
        End If
    End Sub

    Private Delegate Sub SetTextCallBack(text As String)

    ''' <summary>
    ''' When called from a worker thread it re-enters itself through Invoke on the form's thread
    ''' with the same text; Invoke waits until the text has been set.
    ''' </summary>
    Private Sub SetUpdateButtonText(text As String)
        If Me.UpdateButton.InvokeRequired Then
            Dim d As New SetTextCallBack(AddressOf SetUpdateButtonText)
            Me.Invoke(d, New Object() {text})
        Else
            Me.UpdateButton.Text = text
        End If
    End Sub

    ''' <summary>
    ''' Opening a result from the history always lands on the report tab of the detail panel.
    ''' </summary>
    Private Sub MainTestResultPanel_SelectedResultRow(sender As Object, e As TestResultPanel.SelectedResultRowEventArgs) Handles MainTestResultPanel.SelectedResultRow
        MainTestResultDetailPanel.TestResultId = e.TestResultId
        MainTestResultDetailPanel.SelectResultReportTabLabel()
        MainTestResultDetailPanel.BringToFront()
    End Sub

    ''' <summary>
    ''' 採点のタブの、「判定を確定する」ボタンが選択されたときのイベントハンドラー
    ''' </summary>
    Private Sub MainTestResultDetailPanel_ConfirmButtonClicked(sender As Object, e As ReportPanel.ConfirmButtonClickedEventArgs) Handles MainTestResultDetailPanel.ConfirmButtonClicked
        ' Declared outside the Try so the Finally block can restore application settings whatever
        ' step fails.
        Dim settingsWorker As AbstractSettingsWorker = Nothing
        Dim startupWorker As AbstractStartupWorker = Nothing

        Try

            Me.Cursor = Cursors.WaitCursor

            ' Copies the result images into a "ResultImages" folder under the work folder,
            ' overwriting existing files.
            My.Computer.FileSystem.CopyDirectory(FileUtility.ResultImagesPath.FullName, System.IO.Path.Combine(FileUtility.WorkPath.FullName, "ResultImages"), True)

            'ファイルの書き出し
            Dim testResultRow As MosDataSet.TestResultRow = _dataset.TestResult.FindByTestResultId(e.TestResultId)

            ' A dataset limited to the selected result is built and written out as the
            ' results-images HTML.
            Dim resultImageDataset As MosDataSet = DataSetUtility.GetResultImageDataSet(_dataset, testResultRow)
            FileUtility.OutputResultImagesHtml(resultImageDataset)

            Dim resultFileInfo As System.IO.FileInfo = Nothing
            Dim resultFileExt As String = String.Empty

            ' A target file is built only when both the stored bytes and the original name exist;
            ' it combines ResultFileNameFormat, the test date and the original extension.
            If (Not testResultRow.IsWorkFileNull) AndAlso (Not testResultRow.IsWorkFileNameNull) Then
                resultFileExt = New System.IO.FileInfo(testResultRow.WorkFileName).Extension
                resultFileInfo = New System.IO.FileInfo(
                    System.IO.Path.Combine(FileUtility.WorkPath.FullName,
                                           String.Format(My.Resources.ResultFileNameFormat, testResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), resultFileExt)))
            End If

            If (resultFileInfo IsNot Nothing) Then

                ' デスクトップに採点対象のファイルが残っていた場合は削除する
                If (resultFileInfo.Exists) Then
                    resultFileInfo.Delete()
                    resultFileInfo.Refresh()
                End If

                Using stream As New System.IO.FileStream(resultFileInfo.FullName, System.IO.FileMode.CreateNew, System.IO.FileAccess.Write)
                    stream.Write(testResultRow.WorkFile, 0, testResultRow.WorkFile.Length)
                End Using

                ' zip形式の圧縮ファイルのためファイル展開(仮の対応)
                If (resultFileInfo.Extension.Equals(".zip")) Then
                    ' zip解凍先のディレクトリ名を取得
                    Dim zipBaseName As String = System.IO.Path.GetFileNameWithoutExtension(testResultRow.WorkFileName)
                    ' The extension check above is case-sensitive, so ".ZIP" is not extracted. For
                    ' a work file named "answer.docx.zip", zipBaseName is "answer.docx" and
                    ' resultFileExt becomes ".docx"; the entry named "answer.docx" is extracted
                    ' under the result file name with ".docx".
                    Dim zipFileInfo As New IO.FileInfo(resultFileInfo.FullName)
                    ' zipファイル解凍後の拡張子を取得
                    resultFileExt = System.IO.Path.GetExtension(System.IO.Path.GetFileNameWithoutExtension(testResultRow.WorkFileName))
                    ' zip解凍後のファイル情報を取得
                    resultFileInfo = New System.IO.FileInfo(
                        System.IO.Path.Combine(zipFileInfo.DirectoryName,
                                               String.Format(My.Resources.ResultFileNameFormat, testResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), resultFileExt)))
                    Dim directoryInfo As New IO.DirectoryInfo(zipFileInfo.DirectoryName)

                    Using archive As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(zipFileInfo.FullName)
                        ' entry.Name has no folder part, so nested entries are flattened into the
                        ' work folder, and every extraction overwrites.
                        For Each entry As System.IO.Compression.ZipArchiveEntry In archive.Entries
                            ' 拡張子付きのファイル名が一致する場合は、zipファイルと同一の階層にzipファイルと同一のファイル名(拡張子は解凍後)で解凍する
                            If (zipBaseName.Equals(entry.Name)) Then
                                entry.ExtractToFile(System.IO.Path.Combine(directoryInfo.FullName, resultFileInfo.Name), True)
                            Else
                                ' その他の場合は、zipファイルと同一の階層にそのまま解凍する
                                entry.ExtractToFile(System.IO.Path.Combine(directoryInfo.FullName, entry.Name), True)
                            End If
                        Next
                    End Using

                End If
            End If

            Dim workingArea = My.Computer.Screen.WorkingArea

            ' The screen is split in half; for a 1920-pixel-wide working area, the images dialog
            ' gets x 0 and width 960, and Office gets x 960 and width 960, both full height.
            Dim width As Integer = workingArea.Width \ 2
            Dim height As Integer = workingArea.Height
            Dim right As Integer = workingArea.Width \ 2
            Dim officeManager As AbstractOfficeManager

            ' The path is rebuilt with resultFileExt, which after extraction is the inner
            ' extension, so it points at the extracted file rather than the zip.
            resultFileInfo = New System.IO.FileInfo(System.IO.Path.Combine(FileUtility.WorkPath.FullName, String.Format(My.Resources.ResultFileNameFormat, testResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), resultFileExt)))
            If (resultFileInfo Is Nothing) OrElse Not resultFileInfo.Exists Then
                officeManager = OfficeManagerFactory.GetManagerByFileExtension(AssemblyUtility.GetCourseApplicationExtension())
            Else
                officeManager = OfficeManagerFactory.GetManagerByFileName(resultFileInfo.Name)
            End If

            ' Word gets both a settings worker and a startup worker, Excel only a settings worker,
            ' and any other type gets neither.
            Select Case officeManager.ApplicationType
                Case ApplicationType.Word2013
                    settingsWorker = New WordSettingsWorker()
                    startupWorker = New WordStartupWorker() With {.OfficeManager = officeManager}
                Case ApplicationType.Excel2013
                    settingsWorker = New ExcelSettingsWorker()
            End Select

            If settingsWorker IsNot Nothing Then
                ' 採点用にアプリケーションの設定を行う
                settingsWorker.InitializeSettings()
            End If

            If (resultFileInfo IsNot Nothing) AndAlso resultFileInfo.Exists Then

                ' The file is opened and made visible before the window is positioned, since the
                ' window handle is needed for SetWindowPos.
                officeManager.Open(resultFileInfo.FullName)
                officeManager.Visible = True

                ' Flags of 0 mean the window is moved, sized and activated.
                User32APIUtility.SetWindowPos(officeManager.HWnd, User32APIUtility.HWND_TOP, right, 0, width, height, CType(0, User32APIUtility.SetWindowPosFlags))

                If startupWorker IsNot Nothing Then
                    startupWorker.InitializeStartup()
                End If


            Else
                ' ServiceNotification shows the box even though the menu form may not have focus;
                ' the flow still continues to the images dialog.
                MessageBox.Show(My.Resources.MessageResultFileNotFound,
                                AssemblyUtility.GetApplicationName(Nothing),
                                MessageBoxButtons.OK, MessageBoxIcon.Information,
                                MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)

            End If


            ' The menu form stays hidden while this modal dialog is open; Office remains open
            ' beside it until the dialog closes.
            Using op As New ResultImagesForm()
                ' フォームの表示位置、サイズ設定 手動
                op.NavigationUrl = FileUtility.GetResultImagesFileInfo().FullName
                op.StartPosition = FormStartPosition.Manual
                op.DesktopLocation = New Point(0, 0)
                op.Width = width
                op.Height = height

                Me.Hide()
                Me.Cursor = Cursors.Default

                op.ShowDialog(Me)

                MyBase.Show()

            End Using

            ' Rollback and Quit(True) run after the dialog closes; any error they raise is
            ' swallowed so the Finally block still restores settings.
            Try
                If startupWorker IsNot Nothing Then
                    startupWorker.RollbackStartup()
                End If

                officeManager.Quit(True)

            Catch
            End Try


        Finally

            ' Runs on success and on failure alike, pairing with InitializeSettings whenever a
            ' settings worker was created.
            If settingsWorker IsNot Nothing Then
                settingsWorker.FinalizeSettings()
            End If

            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' 採点のタブの、設問ボタンが選択されたときのイベントハンドラー
    ''' </summary>
    Private Sub MainTestResultDetailPanel_QuestionButtonClickd(sender As Object, e As QuestionButtonClickEventArgs) Handles MainTestResultDetailPanel.QuestionButtonClickd
        ' Filled lazily on the first question-button click with two mappings.
        If _clickTypeTabs Is Nothing Then
            _clickTypeTabs = New Dictionary(Of QuestionButtonClickType, MarkResultForm.Tabs)()
            _clickTypeTabs.Add(QuestionButtonClickType.ViewAnswer, MarkResultForm.Tabs.StanderdAnswer)
            _clickTypeTabs.Add(QuestionButtonClickType.ViewMovie, MarkResultForm.Tabs.StanderdAnswerMovie)
        End If

        Dim detailTestResultRow As MosDataSet.TestResultDetailRow

        'ボタンをクリックした行を特定する
        detailTestResultRow = e.SelectedTestResultDetailRow

        Dim questionRow As MosDataSet.QuestionRow = detailTestResultRow.QuestionRow

        Select Case e.Clicktype
            Case QuestionButtonClickType.Retry
                ' Retrying restarts only this question, in practice mode.
                Me.StartTest(New TestContent(TestMode.Practice, questionRow, _dataset, False))

            Case QuestionButtonClickType.ViewAnswer
                ' AnswerForm is a shared instance; the answer-method HTML is written before the
                ' question is bound and the dialog is shown modally.
                Dim answerDialog As AnswerForm = AnswerForm.Instance

                TestManager.Instance.OutputAnswerMethodHtml(questionRow)

                answerDialog.DataSource = questionRow
                answerDialog.ShowDialog(Me)
                answerDialog.BringToFront()

            Case QuestionButtonClickType.ViewMovie
                If Main.IsTrial Then
                    MessageBox.Show(My.Resources.MessageTrialHasNoMovie,
                                AssemblyUtility.GetApplicationName(Nothing),
                                MessageBoxButtons.OK, MessageBoxIcon.Information,
                                MessageBoxDefaultButton.Button1)
                Else
                    ' Trial builds show a message instead of playing the movie.
                    MovieUtility.PlayMovie(questionRow)
                End If
        End Select
    End Sub

    Private _clickTypeTabs As Dictionary(Of QuestionButtonClickType, MarkResultForm.Tabs)


    ''' <summary>
    ''' 採点のタブの、「印刷」ボタンが選択されたときのイベントハンドラー
    ''' </summary>
    Private Sub MainTestResultDetailPanel_PrintButtonClicked(sender As Object, e As EventArgs) Handles MainTestResultDetailPanel.PrintButtonClicked
        With MainPrintReportPanel
            ' The print panel reports on whichever result the detail panel is currently showing.
            .TestResult = _dataset.TestResult.FindByTestResultId(MainTestResultDetailPanel.TestResultId)
            .DataSource = _dataset
            .LoadData()
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' 採点結果が「要復習」と判断されたテストで、「復習する」ボタンが選択されたときのイベントハンドラー
    ''' </summary>
    Private Sub MainTestResultDetailPanel_StudyButton_Clicked(sender As Object, e As TestResultDetailPanel.StudyButtonClickEventArgs) Handles MainTestResultDetailPanel.StudyButton_Clicked
        StartTest(New TestContent(TestMode.Practice, e.Test, e.Genre, _dataset, False))
    End Sub

    ''' <summary>
    ''' 印刷のタブの、「印刷する」ボタンが選択されて、印刷が完了したときのイベントハンドラー
    ''' </summary>
    Private Sub MainPrintReportPanel_ReportPrinted(sender As Object, e As EventArgs) Handles MainPrintReportPanel.ReportPrinted
        ' Raises the menu after printing without moving, resizing or activating it.
        ShowFront()
    End Sub


#Region "テスト"

    ''' <summary>
    ''' テストパネルからテストの実施が要求されたときのイベントハンドラー
    ''' </summary>
    Private Sub StartTest(sender As Object, e As TestPanel.TestSelectedEventArgs) Handles MainTestPanel.TestSelected
        StartTest(e.TestContent)
    End Sub

    ''' <summary>
    ''' Minimizes and hides the form and removes it from the taskbar during the test; ShowWindow
    ''' undoes each change when TestManager reports the end. The cursor is reset even if starting
    ''' the test throws.
    ''' </summary>
    Private Sub StartTest(content As TestContent)

        Try
            Me.Cursor = Cursors.WaitCursor

            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            Me.ShowInTaskbar = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow

            TestManager.Instance.StartTest(content)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ShowFront()
        ' With SWP_NOMOVE and SWP_NOSIZE, the zero position and size arguments are ignored, so
        ' only the z-order and visibility change.
        User32APIUtility.SetWindowPos(Me.Handle, User32APIUtility.HWND_TOP, 0, 0, 0, 0, User32APIUtility.SetWindowPosFlags.SWP_NOMOVE Or User32APIUtility.SetWindowPosFlags.SWP_NOSIZE Or User32APIUtility.SetWindowPosFlags.SWP_NOACTIVATE Or User32APIUtility.SetWindowPosFlags.SWP_SHOWWINDOW)
    End Sub

    ''' <summary>
    ''' Reverses every change StartTest made: visibility, taskbar entry, sizable border, icon and
    ''' normal window state. SetForegroundWindow pulls the menu in front of the application used
    ''' during the test.
    ''' </summary>
    Private Sub ShowWindow()

        MyBase.Show()
        Me.ShowInTaskbar = True
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        Me.ShowIcon = True
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)

        Me.WindowState = FormWindowState.Normal
        Me.Focus()
        Me.BringToFront()  '最前面に

        User32APIUtility.SetForegroundWindow(Me.Handle)

    End Sub

#End Region

End Class
