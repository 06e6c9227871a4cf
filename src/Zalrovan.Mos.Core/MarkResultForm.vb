' Shows the marking result of a practice question and lets the user retry, move on, or view the
' standard answer or its movie. Setting TestResultRows rebuilds the detail panel: a summary
' control comes first, then task labels for each row's question. Setting TestContent sets the
' button captions and Retry visibility, and connects this form to that content's
' QuestionIndexChanged event. Both navigation buttons close the form, and the caller then reads
' NavigateOption to choose the next step.
Imports Zalrovan.Mos.Core.MosDataSet

Public Class MarkResultForm
    ''' <summary>
    ''' The placeholder gets a question number in the CurrentQuestionIndex setter, and a zero-based
    ''' index plus one in the QuestionIndexChanged handler.
    ''' </summary>
    Const QuestionIndexLabelFormat As String = "問題 {0}"

    Public Enum Tabs
        MarkResultDetail
        StanderdAnswer
        StanderdAnswerMovie
    End Enum


    ''' <summary>
    ''' Set only by NavigateButton_Click just before the form closes, so it keeps its default value
    ''' if the form is closed any other way.
    ''' </summary>
    Private _navigateOption As NavigateOption

    Private _isTabControlBackPainted As Boolean = False

    Public ReadOnly Property NavigateOption() As NavigateOption
        Get
            Return _navigateOption
        End Get
    End Property

    Private _testResultRows As List(Of TestResultDetailRow)

    Public Property TestResultRows() As List(Of TestResultDetailRow)
        Get
            Return _testResultRows
        End Get
        Set(ByVal value As List(Of TestResultDetailRow))
            _testResultRows = value
            ' Rebuilds the panel at once, so assigning Nothing fails when ApplyTestResultRows
            ' reads datarows.Count.
            ApplyTestResultRows(value)
        End Set
    End Property

    ''' <summary>
    ''' WithEvents moves the QuestionIndexChanged handler to each newly assigned instance.
    ''' </summary>
    Private WithEvents _testContent As TestContent

    Public Property TestContent() As TestContent
        Get
            Return _testContent
        End Get
        Set(ByVal value As TestContent)
            _testContent = value
            ApplyTestContent(value)
        End Set
    End Property

    Private _selectedTab As Tabs

    Private _currentQuestionIndex As Integer = 0

    Public Property CurrentQuestionIndex() As Integer
        Get
            Return _currentQuestionIndex
        End Get
        Set(ByVal value As Integer)
            _currentQuestionIndex = value
            ' The label shows the current question's Number, not the stored value, so TestContent
            ' must be assigned before this setter runs.
            Me.QuestionIndexLabel.Text = String.Format(QuestionIndexLabelFormat, _testContent.CurrentQuestion.Number)
            If _testContent.CurrentIsLastQuestion Then
                Me.NextButton.Text = "練習モード終了"
            Else
                Me.NextButton.Text = "次へ"
            End If
        End Set
    End Property

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ApplyResources()
    End Sub

    Private Sub ApplyResources()
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetFormText(Me)
        Me.MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)
        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)

        ' The movie button is hidden when the configured movie file name format is the literal
        ' "not supported".
        Me.ViewMovieAnswerButton.Visible = Not "not supported".Equals(AssemblyUtility.GetMovieFileNameFormat)

        Zalrovan.Mos.Core.FormUtility.ApplyResourcesColorToFlatButton(Me.RetryButton)
        Zalrovan.Mos.Core.FormUtility.ApplyResourcesColorToFlatButton(Me.NextButton)
    End Sub

    Private Sub ApplyTestResultRows(ByVal datarows As List(Of TestResultDetailRow))
        ' Controls are collected first and removed afterwards, because removing them while
        ' enumerating the panel's Controls collection would change that collection mid-loop.
        Dim existingList As New List(Of Control)
        For Each Control As Control In Me.MarkResultDetailFlowLayoutPanel.Controls
            If TypeOf Control Is MarkResultDetailControl Then
                existingList.Add(Control)
            End If
        Next
        For Each removal As Control In existingList
            Me.MarkResultDetailFlowLayoutPanel.Controls.Remove(removal)
        Next

        If datarows.Count > 0 Then
            ' This is an AND over all rows. For example, rows with results True, False, True give
            ' False. An empty list adds nothing, not even the summary control.
            Dim isSuccess As Boolean = True
            For Each datarow As TestResultDetailRow In datarows
                isSuccess = isSuccess AndAlso datarow.IsSuccess
            Next
            Dim standardMarkResultControl As MarkResultDetailControl = MarkResultDetailControl.NewStandardMarkResultDetailControl
            standardMarkResultControl.IsValid = isSuccess
            Me.MarkResultDetailFlowLayoutPanel.Controls.Add(standardMarkResultControl)

            For Each datarow In datarows
                AddMarkResultDetail(datarow)
            Next
        End If
    End Sub

    Private Sub ApplyTestContent(ByVal testContent As TestContent)
        If testContent Is Nothing Then
            ' Without content there is no question to continue with, so Next returns to the report
            ' and Retry is hidden at the end of this method.
            Me.NextButton.Text = "結果レポートへ戻る"
        Else

            If testContent.IsNeedRefresh Then
                Me.NextButton.Text = "次へ"
            Else
                Me.NextButton.Text = "結果レポートへ戻る"
            End If
        End If

        Me.RetryButton.Visible = testContent IsNot Nothing
    End Sub

    Private Sub AddMarkResultDetail(ByVal datarow As TestResultDetailRow)
        Dim questionRow As QuestionRow = datarow.QuestionRow
        Dim questionTaskRows() As QuestionTaskRow = questionRow.GetQuestionTaskRows
        Dim questionTaskList As New List(Of QuestionTaskRow)
        questionTaskList.AddRange(questionTaskRows)
        ' A question with no tasks adds no labels.
        If questionTaskList.Count = 0 Then
            Exit Sub
        End If
        ' The array is copied into a list so it can be sorted with QuestionTaskNumberCompare
        ' before labels are added.
        questionTaskList.Sort(New QuestionTaskNumberCompare)
        For Each taskRow As QuestionTaskRow In questionTaskList
            Dim targetName As String = taskRow.TargetName
            If Not String.IsNullOrWhiteSpace(targetName) Then
                Dim targetTitle As New Label
                targetTitle.AutoSize = True
                targetTitle.Text = targetName
                targetTitle.ForeColor = Color.FromArgb(64, 64, 64)
                targetTitle.Padding = New System.Windows.Forms.Padding(10, 10, 0, 0)
                Me.MarkResultDetailFlowLayoutPanel.Controls.Add(targetTitle)
            End If

            Dim taskLabel As New Label
            taskLabel.AutoSize = True
            taskLabel.Text = taskRow.Contents
            taskLabel.ForeColor = Color.FromArgb(64, 64, 64)
            taskLabel.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
            taskLabel.Margin = New System.Windows.Forms.Padding(0)
            ' The label is shifted upward from its current Top. The shift is 15 when a target
            ' heading was just added above it, and 5 otherwise.
            Dim adjustTop As Integer = 0
            If String.IsNullOrWhiteSpace(targetName) Then
                adjustTop = -5
            Else
                adjustTop = -15
            End If
            taskLabel.Top = taskLabel.Top + adjustTop
            Me.MarkResultDetailFlowLayoutPanel.Controls.Add(taskLabel)
        Next
    End Sub

    Private Sub _testContent_QuestionIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _testContent.QuestionIndexChanged
        ' The index is zero-based, so index 0 shows "問題 1". The last question changes the caption
        ' to end practice mode.
        Me.QuestionIndexLabel.Text = String.Format(QuestionIndexLabelFormat, _testContent.CurrentQuestionIndex + 1)
        If _testContent.CurrentIsLastQuestion Then
            Me.NextButton.Text = "練習モード終了"
        Else
            Me.NextButton.Text = "次へ"
        End If
    End Sub

    Private Sub NavigateButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RetryButton.Click, NextButton.Click
        ' Both buttons share this handler. The sender decides which option is stored before the
        ' form closes.
        If sender.Equals(RetryButton) Then
            Me._navigateOption = Zalrovan.Mos.Core.NavigateOption.ToRetry
        ElseIf sender.Equals(NextButton) Then
            Me._navigateOption = Zalrovan.Mos.Core.NavigateOption.ToNext
        Else
            Me._navigateOption = Nothing
        End If
        Me.Close()
    End Sub

    Private Sub ViewAnswerButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewAnswerButton.Click
        ' A shared AnswerForm instance is reused. Its data source is replaced with the current
        ' question before it is shown modally, which requires TestContent to be set.
        Dim answerDialog As AnswerForm = AnswerForm.Instance
        answerDialog.DataSource = Me.TestContent.CurrentQuestion
        answerDialog.ShowDialog(Me)
        answerDialog.BringToFront()
    End Sub

    Private Sub ViewMovieAnswerButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewMovieAnswerButton.Click
        ' Trial runs only show a message and never play the movie.
        If Main.IsTrial Then
            MessageBox.Show(My.Resources.MessageTrialHasNoMovie, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Return
        End If

        ' The form is disabled while PlayMovie runs and re-enabled once that call returns.
        Me.Enabled = False
        MovieUtility.PlayMovie(Me.TestContent.CurrentQuestion)
        Me.Enabled = True
    End Sub

End Class
