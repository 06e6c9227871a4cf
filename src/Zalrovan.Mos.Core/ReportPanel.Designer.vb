<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportPanel))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.IsSuccessColumn = New System.Windows.Forms.DataGridViewImageColumn()
        Me.NumberColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TargetNameColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsSuccessValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestResultDetailBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ResultPointLabel = New System.Windows.Forms.Label()
        Me.PointBarPictureBox = New System.Windows.Forms.PictureBox()
        Me.ResultTextLabel = New System.Windows.Forms.Label()
        Me.ResultPictureBox = New System.Windows.Forms.PictureBox()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.ViewAnswerButton = New System.Windows.Forms.Button()
        Me.ViewMovieButton = New System.Windows.Forms.Button()
        Me.RetryButton = New System.Windows.Forms.Button()
        Me.TestResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.QuestionTaskBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ConfirmButton = New System.Windows.Forms.Button()
        Me.SNSFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ResultPointBar = New Zalrovan.Mos.Core.PointBar()
        CType(Me.ResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestResultDetailBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PointBarPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestResultBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuestionTaskBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultDataGridView
        '
        Me.ResultDataGridView.AllowUserToAddRows = False
        Me.ResultDataGridView.AllowUserToDeleteRows = False
        Me.ResultDataGridView.AllowUserToResizeColumns = False
        Me.ResultDataGridView.AllowUserToResizeRows = False
        Me.ResultDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultDataGridView.AutoGenerateColumns = False
        Me.ResultDataGridView.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.ResultDataGridView.BackgroundColor = System.Drawing.Color.White
        Me.ResultDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ResultDataGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.ResultDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.SeaGreen
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.SeaGreen
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ResultDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.ResultDataGridView.ColumnHeadersHeight = 24
        Me.ResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.ResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IsSuccessColumn, Me.NumberColumn, Me.TargetNameColumn, Me.ContextColumn, Me.IsSuccessValueColumn})
        Me.ResultDataGridView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResultDataGridView.DataSource = Me.TestResultDetailBindingSource
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ResultDataGridView.DefaultCellStyle = DataGridViewCellStyle6
        Me.ResultDataGridView.Location = New System.Drawing.Point(34, 147)
        Me.ResultDataGridView.MultiSelect = False
        Me.ResultDataGridView.Name = "ResultDataGridView"
        Me.ResultDataGridView.ReadOnly = True
        Me.ResultDataGridView.RowHeadersVisible = False
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultDataGridView.RowsDefaultCellStyle = DataGridViewCellStyle7
        Me.ResultDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ResultDataGridView.Size = New System.Drawing.Size(702, 514)
        Me.ResultDataGridView.TabIndex = 35
        '
        'IsSuccessColumn
        '
        Me.IsSuccessColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.NullValue = resources.GetObject("DataGridViewCellStyle2.NullValue")
        Me.IsSuccessColumn.DefaultCellStyle = DataGridViewCellStyle1
        Me.IsSuccessColumn.HeaderText = "結果"
        Me.IsSuccessColumn.Name = "IsSuccessColumn"
        Me.IsSuccessColumn.ReadOnly = True
        Me.IsSuccessColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.IsSuccessColumn.Width = 50
        '
        'NumberColumn
        '
        Me.NumberColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.NumberColumn.DataPropertyName = "Number"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.NullValue = Nothing
        Me.NumberColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.NumberColumn.FillWeight = 200.0!
        Me.NumberColumn.HeaderText = "問題"
        Me.NumberColumn.Name = "NumberColumn"
        Me.NumberColumn.ReadOnly = True
        Me.NumberColumn.Width = 50
        '
        'TargetNameColumn
        '
        Me.TargetNameColumn.DataPropertyName = "QuestionTargetName"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        Me.TargetNameColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.TargetNameColumn.FillWeight = 200.0!
        Me.TargetNameColumn.HeaderText = "問題内容"
        Me.TargetNameColumn.Name = "TargetNameColumn"
        Me.TargetNameColumn.ReadOnly = True
        Me.TargetNameColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TargetNameColumn.Width = 200
        '
        'ContextColumn
        '
        Me.ContextColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ContextColumn.DataPropertyName = "QuestionContent"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle4.NullValue = "[この問題は削除されています。]"
        Me.ContextColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.ContextColumn.FillWeight = 502.0!
        Me.ContextColumn.HeaderText = ""
        Me.ContextColumn.Name = "ContextColumn"
        Me.ContextColumn.ReadOnly = True
        Me.ContextColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ContextColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'IsSuccessValueColumn
        '
        Me.IsSuccessValueColumn.DataPropertyName = "Result"
        Me.IsSuccessValueColumn.HeaderText = "結果値（非表示）"
        Me.IsSuccessValueColumn.Name = "IsSuccessValueColumn"
        Me.IsSuccessValueColumn.ReadOnly = True
        Me.IsSuccessValueColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IsSuccessValueColumn.Visible = False
        '
        'ResultPointLabel
        '
        Me.ResultPointLabel.AutoSize = True
        Me.ResultPointLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultPointLabel.Location = New System.Drawing.Point(15, 70)
        Me.ResultPointLabel.Name = "ResultPointLabel"
        Me.ResultPointLabel.Size = New System.Drawing.Size(42, 20)
        Me.ResultPointLabel.TabIndex = 32
        Me.ResultPointLabel.Text = "130"
        Me.ResultPointLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PointBarPictureBox
        '
        Me.PointBarPictureBox.BackgroundImage = My.Resources.Resources.PointBar_BackgroundImage
        Me.PointBarPictureBox.Image = My.Resources.Resources.PointBar_BackgroundImage
        Me.PointBarPictureBox.Location = New System.Drawing.Point(52, 35)
        Me.PointBarPictureBox.Name = "PointBarPictureBox"
        Me.PointBarPictureBox.Size = New System.Drawing.Size(684, 95)
        Me.PointBarPictureBox.TabIndex = 33
        Me.PointBarPictureBox.TabStop = False
        '
        'ResultTextLabel
        '
        Me.ResultTextLabel.AutoSize = True
        Me.ResultTextLabel.Location = New System.Drawing.Point(82, 13)
        Me.ResultTextLabel.Name = "ResultTextLabel"
        Me.ResultTextLabel.Size = New System.Drawing.Size(246, 20)
        Me.ResultTextLabel.TabIndex = 31
        Me.ResultTextLabel.Text = "不合格です。次回がんばってください。"
        '
        'ResultPictureBox
        '
        Me.ResultPictureBox.Image = My.Resources.Resources.Invalid
        Me.ResultPictureBox.Location = New System.Drawing.Point(21, 5)
        Me.ResultPictureBox.Name = "ResultPictureBox"
        Me.ResultPictureBox.Padding = New System.Windows.Forms.Padding(6)
        Me.ResultPictureBox.Size = New System.Drawing.Size(36, 36)
        Me.ResultPictureBox.TabIndex = 30
        Me.ResultPictureBox.TabStop = False
        '
        'PrintButton
        '
        Me.PrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintButton.BackColor = System.Drawing.SystemColors.Control
        Me.PrintButton.Location = New System.Drawing.Point(649, 681)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(99, 34)
        Me.PrintButton.TabIndex = 36
        Me.PrintButton.Text = "印刷"
        Me.PrintButton.UseVisualStyleBackColor = False
        '
        'ViewAnswerButton
        '
        Me.ViewAnswerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ViewAnswerButton.BackColor = System.Drawing.SystemColors.Control
        Me.ViewAnswerButton.Location = New System.Drawing.Point(515, 681)
        Me.ViewAnswerButton.Name = "ViewAnswerButton"
        Me.ViewAnswerButton.Size = New System.Drawing.Size(121, 34)
        Me.ViewAnswerButton.TabIndex = 37
        Me.ViewAnswerButton.Text = "解答を見る"
        Me.ViewAnswerButton.UseVisualStyleBackColor = False
        '
        'ViewMovieButton
        '
        Me.ViewMovieButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ViewMovieButton.BackColor = System.Drawing.SystemColors.Control
        Me.ViewMovieButton.Location = New System.Drawing.Point(360, 681)
        Me.ViewMovieButton.Name = "ViewMovieButton"
        Me.ViewMovieButton.Size = New System.Drawing.Size(142, 34)
        Me.ViewMovieButton.TabIndex = 38
        Me.ViewMovieButton.Text = "動画解答を見る"
        Me.ViewMovieButton.UseVisualStyleBackColor = False
        '
        'RetryButton
        '
        Me.RetryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetryButton.BackColor = System.Drawing.SystemColors.Control
        Me.RetryButton.Location = New System.Drawing.Point(196, 681)
        Me.RetryButton.Name = "RetryButton"
        Me.RetryButton.Size = New System.Drawing.Size(149, 34)
        Me.RetryButton.TabIndex = 39
        Me.RetryButton.Text = "この問題に再挑戦"
        Me.RetryButton.UseVisualStyleBackColor = False
        '
        'ConfirmButton
        '
        Me.ConfirmButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfirmButton.BackColor = System.Drawing.SystemColors.Control
        Me.ConfirmButton.Location = New System.Drawing.Point(34, 681)
        Me.ConfirmButton.Name = "ConfirmButton"
        Me.ConfirmButton.Size = New System.Drawing.Size(149, 34)
        Me.ConfirmButton.TabIndex = 40
        Me.ConfirmButton.Text = "サンプルと見比べ"
        Me.ConfirmButton.UseVisualStyleBackColor = False
        '
        'SNSFlowLayoutPanel
        '
        Me.SNSFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.SNSFlowLayoutPanel.Location = New System.Drawing.Point(360, 5)
        Me.SNSFlowLayoutPanel.Name = "SNSFlowLayoutPanel"
        Me.SNSFlowLayoutPanel.Size = New System.Drawing.Size(376, 28)
        Me.SNSFlowLayoutPanel.TabIndex = 43
        Me.SNSFlowLayoutPanel.Visible = False
        '
        'ResultPointBar
        '
        Me.ResultPointBar.BackColor = System.Drawing.Color.Transparent
        Me.ResultPointBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ResultPointBar.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ResultPointBar.Location = New System.Drawing.Point(65, 70)
        Me.ResultPointBar.MaxValue = 1000
        Me.ResultPointBar.MaxWidth = 650
        Me.ResultPointBar.Name = "ResultPointBar"
        Me.ResultPointBar.Size = New System.Drawing.Size(32, 20)
        Me.ResultPointBar.TabIndex = 34
        Me.ResultPointBar.ValidPoint = 700
        Me.ResultPointBar.Value = 50
        '
        'ReportPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SNSFlowLayoutPanel)
        Me.Controls.Add(Me.ConfirmButton)
        Me.Controls.Add(Me.RetryButton)
        Me.Controls.Add(Me.ViewMovieButton)
        Me.Controls.Add(Me.ViewAnswerButton)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.ResultDataGridView)
        Me.Controls.Add(Me.ResultPointLabel)
        Me.Controls.Add(Me.ResultPointBar)
        Me.Controls.Add(Me.PointBarPictureBox)
        Me.Controls.Add(Me.ResultTextLabel)
        Me.Controls.Add(Me.ResultPictureBox)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ReportPanel"
        Me.Size = New System.Drawing.Size(763, 730)
        CType(Me.ResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestResultDetailBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PointBarPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestResultBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QuestionTaskBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResultDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents ResultPointLabel As System.Windows.Forms.Label
    Friend WithEvents ResultPointBar As PointBar
    Friend WithEvents PointBarPictureBox As PictureBox
    Friend WithEvents ResultTextLabel As Label
    Friend WithEvents ResultPictureBox As PictureBox
    Friend WithEvents PrintButton As Button
    Friend WithEvents ViewAnswerButton As Button
    Friend WithEvents ViewMovieButton As Button
    Friend WithEvents RetryButton As Button
    Friend WithEvents TestResultBindingSource As BindingSource
    Friend WithEvents TestResultDetailBindingSource As BindingSource
    Friend WithEvents QuestionTaskBindingSource As BindingSource
    Friend WithEvents ConfirmButton As Button
    Friend WithEvents IsSuccessColumn As DataGridViewImageColumn
    Friend WithEvents NumberColumn As DataGridViewTextBoxColumn
    Friend WithEvents TargetNameColumn As DataGridViewTextBoxColumn
    Friend WithEvents ContextColumn As DataGridViewTextBoxColumn
    Friend WithEvents IsSuccessValueColumn As DataGridViewTextBoxColumn
    Friend WithEvents SNSFlowLayoutPanel As FlowLayoutPanel
End Class
