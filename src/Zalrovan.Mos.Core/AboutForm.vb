Public Class AboutForm

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Initialize()

    End Sub

#Region "Initialize"
    ''' <summary>
    ''' 初期化処理を行います。
    ''' </summary>
    Private Sub Initialize()

        ' The bottom button panel is shown only outside trial mode.
        Me.BottomFlowLayoutPanel.Visible = (Not Main.IsTrial)

        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetFormText(Me)

        Me.MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)
        Me.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        '画像をMenuPanelに設定
        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)

        Dim ai = My.Application.Info
        Dim version = ai.Version
        Dim productVersion As String = String.Format("{0}.{1}.{2}.{3}", _
                                         version.Major.ToString("0"), _
                                         version.Minor.ToString("00"), _
                                         version.Build.ToString("0000"), _
                                         version.Revision.ToString("00"))
        If Main.IsTrial Then
            ' --- Trial
            Me.AboutTextBox.Text = String.Format( _
                My.Resources.Resources.AboutMessageFormatForTrial, _
                ai.ProductName, _
                ai.Copyright, _
                productVersion, _
                My.Resources.Resources.Disclaimer)
        Else
            ' --- Official
            ' （hidden version)
            ' 動画の解答があるものか、そうでないか、で表示するメッセージを
            ' 制御するために、
            ' AssemblyUtility.GetMovieFileNameFormatを利用する
            ' その値がnot supported、なら "動画解答と" を消す、という追加処理。
            ' （結果、"データファイルを用いて"に置き換わる）
            Dim kaitouMessage = "動画解答と"
            Dim movieFileFormat As String = AssemblyUtility.GetMovieFileNameFormat()
            ' Calling Equals on the literal keeps a Nothing result from throwing, and the match is
            ' case-sensitive.
            If "not supported".Equals(movieFileFormat) Then
                kaitouMessage = String.Empty
            End If

            ' kaitouMessage is format argument {5}, so an empty value removes that phrase from the
            ' official text.
            Me.AboutTextBox.Text = String.Format( _
               My.Resources.Resources.AboutMessageFormat, _
               ai.ProductName, _
               ai.Copyright, _
               productVersion, _
               UpdateManager.Instance.LastUpdateProgramFile, _
               My.Resources.Resources.Disclaimer,
               kaitouMessage)

        End If

        ' 先頭にフォーカスを設定
        Me.AboutTextBox.Select(0, 0)

        ' ボタン周りの色設定
        FormUtility.ApplyResourcesColorToFlatButton(Me.OpenSupportUrlButton)

    End Sub
#End Region

    ''' <summary>
    ''' サポートサイトをブラウザで開きます。
    ''' </summary>
    Private Sub OpenSupportUrlButton_Clicked(sender As Object, e As EventArgs) Handles OpenSupportUrlButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The cursor is reset in Finally even if opening the URL throws, but the exception
            ' itself is not caught here.
            Process.Start(AssemblyUtility.GetResourceText(ResourceNames.SupportSiteUrl))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' フォームを閉じます。
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' Without Shift the click does nothing further here; with Shift the user must confirm, and
        ' No is the default button.
        If ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
            If MessageBox.Show(My.Resources.Resources.MessageOutputLogFile, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                Return
            End If
            ' Any failure while checking space, copying or reporting is swallowed without a
            ' message, and the cursor is still restored.
            Try
                Me.Cursor = Cursors.WaitCursor
                Dim targetDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                ' Loops until the desktop folder has space and is ready, or the user picks Cancel,
                ' which returns without copying.
                While Not FileUtility.HasEnoughSpaceAndReady(targetDirectory)
                    If Not MessageBox.Show(String.Format(My.Resources.Resources.MessageNotEnoughSpaceOrNotReady, targetDirectory), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Retry Then
                        Return
                    End If
                End While
                ' The log path comes from the listener registered as "FileLog", cast to
                ' FileLogTraceListener.
                Dim logFileName = CType(My.Application.Log.TraceSource.Listeners("FileLog"), Logging.FileLogTraceListener).FullLogFileName
                Dim destinationFileInfo = (New IO.FileInfo(logFileName))
                ' The copy keeps the log's file name and overwrites any earlier copy on the
                ' desktop.
                destinationFileInfo.CopyTo(IO.Path.Combine(targetDirectory, destinationFileInfo.Name), True)
                MessageBox.Show(String.Format(My.Resources.Resources.MessageOutputLogComplete, destinationFileInfo.Name), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Catch ex As Exception
                ' ここでは何もしない。
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub
End Class
