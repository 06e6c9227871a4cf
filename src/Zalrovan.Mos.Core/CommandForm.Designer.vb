<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandForm
  Inherits System.Windows.Forms.Form

  'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Windows フォーム デザイナで必要です。
  Private components As System.ComponentModel.IContainer

  'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.CourseNameLabel = New System.Windows.Forms.Label()
    Me.ProgressLabel = New System.Windows.Forms.Label()
    Me.RequiredTimeLabel = New System.Windows.Forms.Label()
    Me.FinishButton = New System.Windows.Forms.Button()
    Me.ResetButton = New System.Windows.Forms.Button()
    Me.TileButton = New System.Windows.Forms.Button()
    Me.PauseTestButton = New System.Windows.Forms.Button()
    Me.AbortTestButton = New System.Windows.Forms.Button()
    Me.ButtonsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
    Me.ViewAnswerButton = New System.Windows.Forms.Button()
    Me.ViewMovieAnswerButton = New System.Windows.Forms.Button()
    Me.ProgressFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
    Me.ButtonsFlowLayoutPanel.SuspendLayout()
    Me.ProgressFlowLayoutPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'CourseNameLabel
    '
    Me.CourseNameLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.CourseNameLabel.AutoSize = True
    Me.CourseNameLabel.Location = New System.Drawing.Point(22, 12)
    Me.CourseNameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.CourseNameLabel.Name = "CourseNameLabel"
    Me.CourseNameLabel.Size = New System.Drawing.Size(77, 15)
    Me.CourseNameLabel.TabIndex = 0
    Me.CourseNameLabel.Text = "Excel 2013"
    '
    'ProgressLabel
    '
    Me.ProgressLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.ProgressLabel.AutoSize = True
    Me.ProgressLabel.Location = New System.Drawing.Point(4, 0)
    Me.ProgressLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.ProgressLabel.Name = "ProgressLabel"
    Me.ProgressLabel.Size = New System.Drawing.Size(46, 15)
    Me.ProgressLabel.TabIndex = 0
    Me.ProgressLabel.Text = "1 / 40"
    '
    'RequiredTimeLabel
    '
    Me.RequiredTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.RequiredTimeLabel.AutoSize = True
    Me.RequiredTimeLabel.Location = New System.Drawing.Point(58, 0)
    Me.RequiredTimeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.RequiredTimeLabel.Name = "RequiredTimeLabel"
    Me.RequiredTimeLabel.Size = New System.Drawing.Size(65, 15)
    Me.RequiredTimeLabel.TabIndex = 1
    Me.RequiredTimeLabel.Text = "00:00:00"
    '
    'FinishButton
    '
    Me.FinishButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.FinishButton.BackColor = System.Drawing.SystemColors.ControlLight
    Me.FinishButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.FinishButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.FinishButton.Location = New System.Drawing.Point(535, 4)
    Me.FinishButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.FinishButton.Name = "FinishButton"
    Me.FinishButton.Size = New System.Drawing.Size(75, 29)
    Me.FinishButton.TabIndex = 6
    Me.FinishButton.Text = "終了"
    Me.FinishButton.UseVisualStyleBackColor = True
    '
    'ResetButton
    '
    Me.ResetButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ResetButton.BackColor = System.Drawing.SystemColors.ControlLight
    Me.ResetButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.ResetButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ResetButton.Location = New System.Drawing.Point(454, 4)
    Me.ResetButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ResetButton.Name = "ResetButton"
    Me.ResetButton.Size = New System.Drawing.Size(75, 29)
    Me.ResetButton.TabIndex = 5
    Me.ResetButton.Text = "リセット"
    Me.ResetButton.UseVisualStyleBackColor = True
    '
    'TileButton
    '
    Me.TileButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TileButton.BackColor = System.Drawing.SystemColors.ControlLight
    Me.TileButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.TileButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.TileButton.Location = New System.Drawing.Point(373, 4)
    Me.TileButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.TileButton.Name = "TileButton"
    Me.TileButton.Size = New System.Drawing.Size(75, 29)
    Me.TileButton.TabIndex = 4
    Me.TileButton.Text = "タイル"
    Me.TileButton.UseVisualStyleBackColor = True
    '
    'PauseTestButton
    '
    Me.PauseTestButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PauseTestButton.BackColor = System.Drawing.SystemColors.ControlLight
    Me.PauseTestButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.PauseTestButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.PauseTestButton.Location = New System.Drawing.Point(292, 4)
    Me.PauseTestButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.PauseTestButton.Name = "PauseTestButton"
    Me.PauseTestButton.Size = New System.Drawing.Size(75, 29)
    Me.PauseTestButton.TabIndex = 3
    Me.PauseTestButton.Text = "一時停止"
    Me.PauseTestButton.UseVisualStyleBackColor = True
    '
    'AbortTestButton
    '
    Me.AbortTestButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.AbortTestButton.BackColor = System.Drawing.SystemColors.ControlLight
    Me.AbortTestButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.AbortTestButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.AbortTestButton.Location = New System.Drawing.Point(211, 4)
    Me.AbortTestButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.AbortTestButton.Name = "AbortTestButton"
    Me.AbortTestButton.Size = New System.Drawing.Size(75, 29)
    Me.AbortTestButton.TabIndex = 2
    Me.AbortTestButton.Text = "テスト中止"
    Me.AbortTestButton.UseVisualStyleBackColor = True
    '
    'ButtonsFlowLayoutPanel
    '
    Me.ButtonsFlowLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ButtonsFlowLayoutPanel.Controls.Add(Me.FinishButton)
    Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ResetButton)
    Me.ButtonsFlowLayoutPanel.Controls.Add(Me.TileButton)
    Me.ButtonsFlowLayoutPanel.Controls.Add(Me.PauseTestButton)
    Me.ButtonsFlowLayoutPanel.Controls.Add(Me.AbortTestButton)
    Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ViewAnswerButton)
    Me.ButtonsFlowLayoutPanel.Controls.Add(Me.ViewMovieAnswerButton)
    Me.ButtonsFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
    Me.ButtonsFlowLayoutPanel.Location = New System.Drawing.Point(248, 13)
    Me.ButtonsFlowLayoutPanel.Name = "ButtonsFlowLayoutPanel"
    Me.ButtonsFlowLayoutPanel.Size = New System.Drawing.Size(613, 38)
    Me.ButtonsFlowLayoutPanel.TabIndex = 2
    '
    'ViewAnswerButton
    '
    Me.ViewAnswerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ViewAnswerButton.BackColor = System.Drawing.SystemColors.ControlLight
    Me.ViewAnswerButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.ViewAnswerButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ViewAnswerButton.Location = New System.Drawing.Point(108, 4)
    Me.ViewAnswerButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ViewAnswerButton.Name = "ViewAnswerButton"
    Me.ViewAnswerButton.Size = New System.Drawing.Size(97, 29)
    Me.ViewAnswerButton.TabIndex = 1
    Me.ViewAnswerButton.Text = "解答を見る"
    Me.ViewAnswerButton.UseVisualStyleBackColor = True
    '
    'ViewMovieAnswerButton
    '
    Me.ViewMovieAnswerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ViewMovieAnswerButton.BackColor = System.Drawing.SystemColors.ControlLight
    Me.ViewMovieAnswerButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.ViewMovieAnswerButton.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ViewMovieAnswerButton.Location = New System.Drawing.Point(5, 4)
    Me.ViewMovieAnswerButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
    Me.ViewMovieAnswerButton.Name = "ViewMovieAnswerButton"
    Me.ViewMovieAnswerButton.Size = New System.Drawing.Size(97, 29)
    Me.ViewMovieAnswerButton.TabIndex = 0
    Me.ViewMovieAnswerButton.Text = "動画解答を見る"
    Me.ViewMovieAnswerButton.UseVisualStyleBackColor = True
    '
    'ProgressFlowLayoutPanel
    '
    Me.ProgressFlowLayoutPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.ProgressFlowLayoutPanel.Controls.Add(Me.ProgressLabel)
    Me.ProgressFlowLayoutPanel.Controls.Add(Me.RequiredTimeLabel)
    Me.ProgressFlowLayoutPanel.Location = New System.Drawing.Point(18, 30)
    Me.ProgressFlowLayoutPanel.Name = "ProgressFlowLayoutPanel"
    Me.ProgressFlowLayoutPanel.Size = New System.Drawing.Size(200, 19)
    Me.ProgressFlowLayoutPanel.TabIndex = 1
    '
    'CommandForm
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.SteelBlue
    Me.ClientSize = New System.Drawing.Size(863, 52)
    Me.Controls.Add(Me.ProgressFlowLayoutPanel)
    Me.Controls.Add(Me.ButtonsFlowLayoutPanel)
    Me.Controls.Add(Me.CourseNameLabel)
    Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Bold)
    Me.ForeColor = System.Drawing.SystemColors.HighlightText
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.Name = "CommandForm"
    Me.Padding = New System.Windows.Forms.Padding(4)
    Me.Text = "TestForm"
    Me.TopMost = True
    Me.ButtonsFlowLayoutPanel.ResumeLayout(False)
    Me.ProgressFlowLayoutPanel.ResumeLayout(False)
    Me.ProgressFlowLayoutPanel.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents CourseNameLabel As System.Windows.Forms.Label
  Friend WithEvents ProgressLabel As System.Windows.Forms.Label
  Friend WithEvents RequiredTimeLabel As System.Windows.Forms.Label
  Friend WithEvents FinishButton As System.Windows.Forms.Button
  Friend WithEvents ResetButton As System.Windows.Forms.Button
  Friend WithEvents TileButton As System.Windows.Forms.Button
  Friend WithEvents PauseTestButton As System.Windows.Forms.Button
  Friend WithEvents AbortTestButton As System.Windows.Forms.Button
  Friend WithEvents ButtonsFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
  Friend WithEvents ProgressFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
  Friend WithEvents ViewAnswerButton As Button
  Friend WithEvents ViewMovieAnswerButton As Button
End Class
