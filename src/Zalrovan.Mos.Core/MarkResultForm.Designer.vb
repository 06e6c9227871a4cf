<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarkResultForm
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataStoreFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.TitlePictureBox = New System.Windows.Forms.PictureBox()
        Me.MenuPanel = New System.Windows.Forms.Panel()
        Me.MenuFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.RetryButton = New System.Windows.Forms.Button()
        Me.NextButton = New System.Windows.Forms.Button()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.ViewAnswerButton = New System.Windows.Forms.Button()
        Me.ViewMovieAnswerButton = New System.Windows.Forms.Button()
        Me.MarkResultDetailFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.QuestionIndexLabel = New System.Windows.Forms.Label()
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.TestListTitleLabel = New System.Windows.Forms.Label()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuPanel.SuspendLayout()
        Me.MenuFlowLayoutPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        Me.MarkResultDetailFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataStoreFolderBrowserDialog
        '
        Me.DataStoreFolderBrowserDialog.Description = "成績データなどが保存されるフォルダを選択してください。"
        '
        'TitlePictureBox
        '
        Me.TitlePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.TitlePictureBox.Name = "TitlePictureBox"
        Me.TitlePictureBox.Size = New System.Drawing.Size(245, 181)
        Me.TitlePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TitlePictureBox.TabIndex = 2
        Me.TitlePictureBox.TabStop = False
        '
        'MenuPanel
        '
        Me.MenuPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.MenuPanel.Controls.Add(Me.TitlePictureBox)
        Me.MenuPanel.Controls.Add(Me.MenuFlowLayoutPanel)
        Me.MenuPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuPanel.Location = New System.Drawing.Point(0, 0)
        Me.MenuPanel.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.MenuPanel.Name = "MenuPanel"
        Me.MenuPanel.Size = New System.Drawing.Size(245, 694)
        Me.MenuPanel.TabIndex = 16
        '
        'MenuFlowLayoutPanel
        '
        Me.MenuFlowLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MenuFlowLayoutPanel.Controls.Add(Me.RetryButton)
        Me.MenuFlowLayoutPanel.Controls.Add(Me.NextButton)
        Me.MenuFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.MenuFlowLayoutPanel.Location = New System.Drawing.Point(0, 222)
        Me.MenuFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MenuFlowLayoutPanel.Name = "MenuFlowLayoutPanel"
        Me.MenuFlowLayoutPanel.Size = New System.Drawing.Size(245, 217)
        Me.MenuFlowLayoutPanel.TabIndex = 1
        '
        'RetryButton
        '
        Me.RetryButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.RetryButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RetryButton.FlatAppearance.BorderSize = 0
        Me.RetryButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RetryButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RetryButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RetryButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RetryButton.ForeColor = System.Drawing.Color.White
        Me.RetryButton.Location = New System.Drawing.Point(0, 0)
        Me.RetryButton.Margin = New System.Windows.Forms.Padding(0)
        Me.RetryButton.Name = "RetryButton"
        Me.RetryButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.RetryButton.Size = New System.Drawing.Size(245, 54)
        Me.RetryButton.TabIndex = 0
        Me.RetryButton.Text = "もう一度"
        Me.RetryButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RetryButton.UseVisualStyleBackColor = False
        '
        'NextButton
        '
        Me.NextButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.NextButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NextButton.FlatAppearance.BorderSize = 0
        Me.NextButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NextButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NextButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.NextButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NextButton.ForeColor = System.Drawing.Color.White
        Me.NextButton.Location = New System.Drawing.Point(0, 54)
        Me.NextButton.Margin = New System.Windows.Forms.Padding(0)
        Me.NextButton.Name = "NextButton"
        Me.NextButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.NextButton.Size = New System.Drawing.Size(245, 54)
        Me.NextButton.TabIndex = 1
        Me.NextButton.Text = "次へ"
        Me.NextButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NextButton.UseVisualStyleBackColor = False
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.ViewAnswerButton)
        Me.MainPanel.Controls.Add(Me.ViewMovieAnswerButton)
        Me.MainPanel.Controls.Add(Me.MarkResultDetailFlowLayoutPanel)
        Me.MainPanel.Controls.Add(Me.LineShapeLabel)
        Me.MainPanel.Controls.Add(Me.TestListTitleLabel)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(245, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(773, 694)
        Me.MainPanel.TabIndex = 18
        '
        'ViewAnswerButton
        '
        Me.ViewAnswerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ViewAnswerButton.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ViewAnswerButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ViewAnswerButton.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ViewAnswerButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ViewAnswerButton.Location = New System.Drawing.Point(604, 637)
        Me.ViewAnswerButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ViewAnswerButton.Name = "ViewAnswerButton"
        Me.ViewAnswerButton.Size = New System.Drawing.Size(145, 44)
        Me.ViewAnswerButton.TabIndex = 18
        Me.ViewAnswerButton.Text = "解答を見る"
        Me.ViewAnswerButton.UseVisualStyleBackColor = True
        '
        'ViewMovieAnswerButton
        '
        Me.ViewMovieAnswerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ViewMovieAnswerButton.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ViewMovieAnswerButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ViewMovieAnswerButton.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ViewMovieAnswerButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ViewMovieAnswerButton.Location = New System.Drawing.Point(453, 637)
        Me.ViewMovieAnswerButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ViewMovieAnswerButton.Name = "ViewMovieAnswerButton"
        Me.ViewMovieAnswerButton.Size = New System.Drawing.Size(145, 44)
        Me.ViewMovieAnswerButton.TabIndex = 17
        Me.ViewMovieAnswerButton.Text = "動画解答を見る"
        Me.ViewMovieAnswerButton.UseVisualStyleBackColor = True
        '
        'MarkResultDetailFlowLayoutPanel
        '
        Me.MarkResultDetailFlowLayoutPanel.AutoScroll = True
        Me.MarkResultDetailFlowLayoutPanel.Controls.Add(Me.QuestionIndexLabel)
        Me.MarkResultDetailFlowLayoutPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.MarkResultDetailFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.MarkResultDetailFlowLayoutPanel.Location = New System.Drawing.Point(28, 84)
        Me.MarkResultDetailFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MarkResultDetailFlowLayoutPanel.Name = "MarkResultDetailFlowLayoutPanel"
        Me.MarkResultDetailFlowLayoutPanel.Size = New System.Drawing.Size(721, 530)
        Me.MarkResultDetailFlowLayoutPanel.TabIndex = 16
        Me.MarkResultDetailFlowLayoutPanel.WrapContents = False
        '
        'QuestionIndexLabel
        '
        Me.QuestionIndexLabel.AutoSize = True
        Me.QuestionIndexLabel.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.QuestionIndexLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.QuestionIndexLabel.Location = New System.Drawing.Point(3, 0)
        Me.QuestionIndexLabel.Name = "QuestionIndexLabel"
        Me.QuestionIndexLabel.Padding = New System.Windows.Forms.Padding(10)
        Me.QuestionIndexLabel.Size = New System.Drawing.Size(102, 46)
        Me.QuestionIndexLabel.TabIndex = 0
        Me.QuestionIndexLabel.Text = "問題01"
        '
        'LineShapeLabel
        '
        Me.LineShapeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShapeLabel.BackColor = System.Drawing.Color.DimGray
        Me.LineShapeLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LineShapeLabel.Location = New System.Drawing.Point(24, 64)
        Me.LineShapeLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LineShapeLabel.Name = "LineShapeLabel"
        Me.LineShapeLabel.Size = New System.Drawing.Size(725, 1)
        Me.LineShapeLabel.TabIndex = 15
        '
        'TestListTitleLabel
        '
        Me.TestListTitleLabel.AutoSize = True
        Me.TestListTitleLabel.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TestListTitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TestListTitleLabel.Location = New System.Drawing.Point(24, 24)
        Me.TestListTitleLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TestListTitleLabel.Name = "TestListTitleLabel"
        Me.TestListTitleLabel.Size = New System.Drawing.Size(109, 30)
        Me.TestListTitleLabel.TabIndex = 14
        Me.TestListTitleLabel.Text = "採点結果"
        '
        'MarkResultForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1018, 694)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.MenuPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(1024, 700)
        Me.Name = "MarkResultForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MarkResultForm"
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuPanel.ResumeLayout(False)
        Me.MenuFlowLayoutPanel.ResumeLayout(False)
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        Me.MarkResultDetailFlowLayoutPanel.ResumeLayout(False)
        Me.MarkResultDetailFlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataStoreFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents TitlePictureBox As PictureBox
    Friend WithEvents MenuPanel As Panel
    Friend WithEvents MenuFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents NextButton As Button
    Friend WithEvents MainPanel As Panel
    Friend WithEvents RetryButton As Button
    Friend WithEvents LineShapeLabel As Label
    Friend WithEvents TestListTitleLabel As Label
    Friend WithEvents MarkResultDetailFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents QuestionIndexLabel As Label
    Friend WithEvents ViewAnswerButton As Button
    Friend WithEvents ViewMovieAnswerButton As Button
End Class
