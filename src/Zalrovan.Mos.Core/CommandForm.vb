''' <summary>
''' A floating control window for a test session that shows the course name and either progress or
''' the required time, and turns button clicks into events for the host. The test mode decides which
''' controls appear: Real mode shows the pause button and time label, while other modes show
''' progress, the answer buttons and a marking caption on the finish button. The abort, tile, reset
''' and finish handlers first stop the shared TestManager timer and run
''' CheckOfficeApplicationDialog. They restart the timer whenever they back out. While paused, the
''' other session buttons are disabled, and a user close only hides the window.
''' </summary>
Public Class CommandForm
  Implements ITileForm

  ''' <summary>
  ''' 一時停止ボタンのカスタム·イベント·アーギュメント。一時停止か再開かを知るために利用する。
  ''' </summary>
  Public Class PauseTestClickedEventArgs
    Inherits EventArgs
    ''' <summary>
    ''' Set once by the constructor and holds the pause state the button has just switched to.
    ''' </summary>
    Private ReadOnly _isPause As Boolean
    Public ReadOnly Property IsPause As Boolean
      Get
        Return Me._isPause
      End Get
    End Property
    ''' <summary>
    ''' Receives the state after toggling, so the first click passes True (pause) and the next
    ''' passes False (resume).
    ''' </summary>
    Public Sub New(isPause As Boolean)
      MyBase.New()
      Me._isPause = isPause
    End Sub
  End Class

  Private _courseName As String
  Public Property CourseName As String
    Get
      Return Me._courseName
    End Get
    Set(value As String)
      Me._courseName = value
      ' Assign through this property rather than the field so the label stays in sync.
      Me.CourseNameLabel.Text = value
    End Set
  End Property

  ''' <summary>
  ''' Read directly by the reset and finish handlers to decide whether a confirmation prompt is
  ''' needed.
  ''' </summary>
  Private _testMode As TestMode
  Private _taskIndex As Integer
  Public Property TaskIndex As Integer
    Get
      Return Me._taskIndex
    End Get
    Set(value As Integer)
      Me._taskIndex = value
      ' Both TaskIndex and TaskCount rebuild the same label, passing the index as argument 0 and
      ' the count as argument 1 to ProgressFormat, so either can be set first.
      Me.ProgressLabel.Text = String.Format(My.Resources.ProgressFormat, Me.TaskIndex, Me.TaskCount)
    End Set
  End Property

  Public Property TestContent As TestContent
  Private _taskCount As Integer
  Public Property TaskCount As Integer
    Get
      Return Me._taskCount
    End Get
    Set(value As Integer)
      Me._taskCount = value
      Me.ProgressLabel.Text = String.Format(My.Resources.ProgressFormat, Me.TaskIndex, Me.TaskCount)
    End Set
  End Property

  Private _requiredTime As TimeSpan
  Public Property RequiredTime As TimeSpan
    Get
      Return Me._requiredTime
    End Get
    Set(value As TimeSpan)
      Me._requiredTime = value
      ' The caption uses the RequiredTimeFormat resource as a TimeSpan format string.
      Me.RequiredTimeLabel.Text = value.ToString(My.Resources.RequiredTimeFormat)
    End Set
  End Property

  Public Property TestMode As TestMode
    Get
      Return Me._testMode
    End Get
    Set(value As TestMode)
      Me._testMode = value
      ChangeTestMode(value)
    End Set
  End Property
  Private _isPausing As Boolean = False
  ''' <summary>
  ''' Every disable flag is the inverse of the pause state, so in Real mode, where the answer
  ''' buttons are hidden, only the pause button stays usable while paused.
  ''' </summary>
  Private Property IsPausing As Boolean
    Get
      Return Me._isPausing
    End Get
    Set(value As Boolean)
      Me._isPausing = value
      If Me._isPausing Then
        Me.PauseTestButton.Text = "再開"
      Else
        Me.PauseTestButton.Text = "一時停止"
      End If
      Me.AbortTestButton.Enabled = Not Me._isPausing
      Me.TileButton.Enabled = Not Me._isPausing
      Me.ResetButton.Enabled = Not Me._isPausing
      Me.FinishButton.Enabled = Not Me._isPausing
    End Set
  End Property

  ''' <summary>
  ''' This constructor leaves _testMode at its default and does not call ChangeTestMode, so the
  ''' controls keep their designer state until TestMode is assigned.
  ''' </summary>
  Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。
    Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
    Me.Text = AssemblyUtility.GetFormText(Me)
  End Sub

  Public Sub New(testMode As TestMode)
    Me.New()
    Me._testMode = testMode
    ChangeTestMode(testMode)
  End Sub

  Public Sub ShowFront()
    ' Makes the window topmost without moving, resizing or activating it, so it stays above other
    ' windows without taking focus.
    User32APIUtility.SetWindowPos(Me.Handle, User32APIUtility.HWND_TOPMOST, 0, 0, 0, 0,
      User32APIUtility.SetWindowPosFlags.SWP_NOSIZE Or
      User32APIUtility.SetWindowPosFlags.SWP_NOMOVE Or
      User32APIUtility.SetWindowPosFlags.SWP_NOACTIVATE Or
      User32APIUtility.SetWindowPosFlags.SWP_SHOWWINDOW)
  End Sub

  Private Sub ChangeTestMode(mode As TestMode)
    Dim isRealMode = mode = TestMode.Real
    Me.PauseTestButton.Enabled = isRealMode
    Me.PauseTestButton.Visible = isRealMode
    Me.RequiredTimeLabel.Visible = isRealMode
    Me.ProgressLabel.Visible = Not isRealMode
    Me.ViewAnswerButton.Visible = Not isRealMode
    ' The movie button appears only outside Real mode and only when GetMovieFileNameFormat returns
    ' something other than "not supported".
    Me.ViewMovieAnswerButton.Visible = Not isRealMode AndAlso Not "not supported".Equals(AssemblyUtility.GetMovieFileNameFormat())
    If Not isRealMode Then
      Me.FinishButton.Text = "採点"
    Else
      Me.FinishButton.Text = "終了"
    End If
  End Sub

  Private Sub CommandForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    Debug.WriteLine(e.CloseReason.ToString)
    ' Only closes the user starts are cancelled and turned into a hide. Other reasons, such as
    ' application shutdown, let the form close.
    If e.CloseReason = CloseReason.UserClosing Then
      ' 閉じてはいけない、フォームを閉じるのをキャンセルしたいとします
      Visible = False
      e.Cancel = True
    End If
  End Sub

  Private Sub AbortTestButton_Click(sender As Object, e As EventArgs) Handles AbortTestButton.Click
    Try
      ' Disabling the whole panel blocks re-entry while the confirmation dialog is open. The
      ' Finally block re-enables it on every path, including the early Return.
      Me.ButtonsFlowLayoutPanel.Enabled = False
      TestManager.Instance.StopTimer()
      ' When the check returns False, the timer is restarted and nothing else happens.
      If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
        TestManager.Instance.StartTimer()
        Return
      End If
      ' Button2 makes No the default, so pressing Enter does not abort.
      Dim ret As DialogResult = MessageBox.Show(
        My.Resources.MessageAbortTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
      If ret = DialogResult.Yes Then
        Me.IsPausing = False
        RaiseEvent AbortTestClicked(Me, e)
      Else
        TestManager.Instance.StartTimer()
      End If
    Finally
      Me.ButtonsFlowLayoutPanel.Enabled = True
    End Try
  End Sub

  Private Sub PauseTestButton_Click(sender As Object, e As EventArgs) Handles PauseTestButton.Click
    ' The state is toggled before the event is raised, so handlers see the new state.
    Me.IsPausing = Not Me.IsPausing
    RaiseEvent PauseTestClicked(Me, New PauseTestClickedEventArgs(Me.IsPausing))
  End Sub

  Private Sub TileButton_Click(sender As Object, e As EventArgs) Handles TileButton.Click
    ' Unlike the other handlers, this one does not disable the panel. The timer restarts only
    ' after every TileClicked handler has returned.
    TestManager.Instance.StopTimer()
    If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
      TestManager.Instance.StartTimer()
      Return
    End If
    RaiseEvent TileClicked(Me, e)
    TestManager.Instance.StartTimer()
  End Sub

  Private Sub ResetButton_Click(sender As Object, e As EventArgs) Handles ResetButton.Click
    Try
      Me.ButtonsFlowLayoutPanel.Enabled = False
      TestManager.Instance.StopTimer()
      If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
        TestManager.Instance.StartTimer()
        Return
      End If
      ' Practice mode resets without asking. Any other mode needs a Yes first, and declining
      ' restarts the timer.
      If Me._testMode = TestMode.Practice Then
        RaiseEvent ResetClicked(Me, e)
        Return
      End If
      Dim ret As DialogResult = MessageBox.Show(
        My.Resources.MessageResetTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
      If ret = DialogResult.Yes Then
        RaiseEvent ResetClicked(Me, e)
      Else
        TestManager.Instance.StartTimer()
      End If
    Finally
      Me.ButtonsFlowLayoutPanel.Enabled = True
    End Try
  End Sub

  Private Sub FinishButton_Click(sender As Object, e As EventArgs) Handles FinishButton.Click
    Try
      Me.ButtonsFlowLayoutPanel.Enabled = False
      TestManager.Instance.StopTimer()
      If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
        TestManager.Instance.StartTimer()
        Return
      End If
      ' As with reset, Practice mode marks immediately, and other modes need confirmation.
      If Me._testMode = TestMode.Practice Then
        RaiseEvent MarkResultClicked(Me, e)
        Return
      End If
      Dim ret As DialogResult = MessageBox.Show(
        My.Resources.MessageFinishTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
      If ret = DialogResult.Yes Then
        RaiseEvent MarkResultClicked(Me, e)
      Else
        TestManager.Instance.StartTimer()
      End If
    Finally
      Me.ButtonsFlowLayoutPanel.Enabled = True
    End Try
  End Sub

  Private Sub ViewAnswerButton_Click(sender As Object, e As EventArgs) Handles ViewAnswerButton.Click
    ' A single shared AnswerForm is reused and pointed at the current question each time.
    ' ShowDialog blocks, so BringToFront runs only after the dialog closes.
    Dim answerDialog = AnswerForm.Instance
    answerDialog.DataSource = Me.TestContent.CurrentQuestion
    answerDialog.ShowDialog(Me)
    answerDialog.BringToFront()
  End Sub

  Private Sub ViewMovieAnswerButton_Click(sender As Object, e As EventArgs) Handles ViewMovieAnswerButton.Click
    ' Trial builds get an information message instead of the movie.
    If Main.IsTrial Then
      MessageBox.Show(My.Resources.MessageTrialHasNoMovie, AssemblyUtility.GetApplicationName(Nothing),
                      MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
      Return
    End If
    ' The panel stays disabled for as long as PlayMovie runs. MoviePlayed is raised afterwards
    ' with Nothing as its arguments.
    Me.ButtonsFlowLayoutPanel.Enabled = False
    MovieUtility.PlayMovie(Me.TestContent.CurrentQuestion)
    Me.ButtonsFlowLayoutPanel.Enabled = True
    RaiseEvent MoviePlayed(Me, Nothing)
  End Sub

  ''' <summary>
  ''' The abort, reset and finish events are raised only after the Office dialog check passes and,
  ''' where required, the user confirms.
  ''' </summary>
  Public Event TileClicked(sender As Object, e As EventArgs)
  Public Event ResetClicked(sender As Object, e As EventArgs)
  Public Event PauseTestClicked(sender As Object, e As PauseTestClickedEventArgs)
  Public Event AbortTestClicked(sender As Object, e As EventArgs)
  Public Event MarkResultClicked(sender As Object, e As EventArgs)
  Public Event MoviePlayed(sender As Object, e As EventArgs)
End Class
