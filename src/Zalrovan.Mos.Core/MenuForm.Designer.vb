<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MenuForm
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
        Me.MenuPanel = New System.Windows.Forms.Panel()
        Me.BottomFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ZalroVanLogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.AboutButton = New System.Windows.Forms.Button()
        Me.AttentionButton = New System.Windows.Forms.Button()
        Me.TitlePictureBox = New System.Windows.Forms.PictureBox()
        Me.MenuFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.TestListButton = New System.Windows.Forms.Button()
        Me.ResultHistoryButton = New System.Windows.Forms.Button()
        Me.SettingsButton = New System.Windows.Forms.Button()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.MainTestPanel = New Zalrovan.Mos.Core.TestPanel()
        Me.MainPrintReportPanel = New Zalrovan.Mos.Core.PrintReportPanel()
        Me.MainTestResultPanel = New Zalrovan.Mos.Core.TestResultPanel()
        Me.MainTestResultDetailPanel = New Zalrovan.Mos.Core.TestResultDetailPanel()
        Me.MainUpdatePanel = New Zalrovan.Mos.Core.UpdatePanel()
        Me.MenuPanel.SuspendLayout()
        Me.BottomFlowLayoutPanel.SuspendLayout()
        CType(Me.ZalroVanLogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuFlowLayoutPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataStoreFolderBrowserDialog
        '
        Me.DataStoreFolderBrowserDialog.Description = "成績データなどが保存されるフォルダを選択してください。"
        '
        'MenuPanel
        '
        Me.MenuPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.MenuPanel.Controls.Add(Me.BottomFlowLayoutPanel)
        Me.MenuPanel.Controls.Add(Me.TitlePictureBox)
        Me.MenuPanel.Controls.Add(Me.MenuFlowLayoutPanel)
        Me.MenuPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuPanel.Location = New System.Drawing.Point(0, 0)
        Me.MenuPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MenuPanel.Name = "MenuPanel"
        Me.MenuPanel.Size = New System.Drawing.Size(245, 662)
        Me.MenuPanel.TabIndex = 10
        '
        'BottomFlowLayoutPanel
        '
        Me.BottomFlowLayoutPanel.Controls.Add(Me.ZalroVanLogoPictureBox)
        Me.BottomFlowLayoutPanel.Controls.Add(Me.UpdateButton)
        Me.BottomFlowLayoutPanel.Controls.Add(Me.AboutButton)
        Me.BottomFlowLayoutPanel.Controls.Add(Me.AttentionButton)
        Me.BottomFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.BottomUp
        Me.BottomFlowLayoutPanel.Location = New System.Drawing.Point(0, 432)
        Me.BottomFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.BottomFlowLayoutPanel.Name = "BottomFlowLayoutPanel"
        Me.BottomFlowLayoutPanel.Size = New System.Drawing.Size(245, 230)
        Me.BottomFlowLayoutPanel.TabIndex = 3
        '
        'ZalroVanLogoPictureBox
        '
        Me.ZalroVanLogoPictureBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZalroVanLogoPictureBox.Image = My.Resources.Resources.ZalrovanLogo
        Me.ZalroVanLogoPictureBox.Location = New System.Drawing.Point(34, 173)
        Me.ZalroVanLogoPictureBox.Margin = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.ZalroVanLogoPictureBox.Name = "ZalroVanLogoPictureBox"
        Me.ZalroVanLogoPictureBox.Size = New System.Drawing.Size(211, 47)
        Me.ZalroVanLogoPictureBox.TabIndex = 16
        Me.ZalroVanLogoPictureBox.TabStop = False
        '
        'UpdateButton
        '
        Me.UpdateButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.UpdateButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.UpdateButton.FlatAppearance.BorderSize = 0
        Me.UpdateButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.UpdateButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.UpdateButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.UpdateButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UpdateButton.ForeColor = System.Drawing.Color.White
        Me.UpdateButton.Location = New System.Drawing.Point(0, 118)
        Me.UpdateButton.Margin = New System.Windows.Forms.Padding(0)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.UpdateButton.Size = New System.Drawing.Size(245, 45)
        Me.UpdateButton.TabIndex = 17
        Me.UpdateButton.Text = "更新プログラムの確認"
        Me.UpdateButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UpdateButton.UseVisualStyleBackColor = False
        '
        'AboutButton
        '
        Me.AboutButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.AboutButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AboutButton.FlatAppearance.BorderSize = 0
        Me.AboutButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AboutButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AboutButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AboutButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AboutButton.ForeColor = System.Drawing.Color.White
        Me.AboutButton.Location = New System.Drawing.Point(0, 73)
        Me.AboutButton.Margin = New System.Windows.Forms.Padding(0)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.AboutButton.Size = New System.Drawing.Size(245, 45)
        Me.AboutButton.TabIndex = 1
        Me.AboutButton.Text = "バージョン情報"
        Me.AboutButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AboutButton.UseVisualStyleBackColor = False
        '
        'AttentionButton
        '
        Me.AttentionButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.AttentionButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AttentionButton.FlatAppearance.BorderSize = 0
        Me.AttentionButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AttentionButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AttentionButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AttentionButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AttentionButton.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.AttentionButton.ForeColor = System.Drawing.Color.White
        Me.AttentionButton.Location = New System.Drawing.Point(0, 28)
        Me.AttentionButton.Margin = New System.Windows.Forms.Padding(0)
        Me.AttentionButton.Name = "AttentionButton"
        Me.AttentionButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.AttentionButton.Size = New System.Drawing.Size(245, 45)
        Me.AttentionButton.TabIndex = 19
        Me.AttentionButton.Text = "利用上の注意点"
        Me.AttentionButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AttentionButton.UseVisualStyleBackColor = False
        '
        'TitlePictureBox
        '
        Me.TitlePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.TitlePictureBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TitlePictureBox.Name = "TitlePictureBox"
        Me.TitlePictureBox.Size = New System.Drawing.Size(245, 151)
        Me.TitlePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TitlePictureBox.TabIndex = 2
        Me.TitlePictureBox.TabStop = False
        '
        'MenuFlowLayoutPanel
        '
        Me.MenuFlowLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MenuFlowLayoutPanel.Controls.Add(Me.TestListButton)
        Me.MenuFlowLayoutPanel.Controls.Add(Me.ResultHistoryButton)
        Me.MenuFlowLayoutPanel.Controls.Add(Me.SettingsButton)
        Me.MenuFlowLayoutPanel.Controls.Add(Me.ExitButton)
        Me.MenuFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.MenuFlowLayoutPanel.Location = New System.Drawing.Point(0, 185)
        Me.MenuFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MenuFlowLayoutPanel.Name = "MenuFlowLayoutPanel"
        Me.MenuFlowLayoutPanel.Size = New System.Drawing.Size(245, 234)
        Me.MenuFlowLayoutPanel.TabIndex = 1
        '
        'TestListButton
        '
        Me.TestListButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.TestListButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TestListButton.FlatAppearance.BorderSize = 0
        Me.TestListButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TestListButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TestListButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TestListButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TestListButton.ForeColor = System.Drawing.Color.White
        Me.TestListButton.Location = New System.Drawing.Point(0, 0)
        Me.TestListButton.Margin = New System.Windows.Forms.Padding(0)
        Me.TestListButton.Name = "TestListButton"
        Me.TestListButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.TestListButton.Size = New System.Drawing.Size(245, 45)
        Me.TestListButton.TabIndex = 0
        Me.TestListButton.Text = "テスト実施"
        Me.TestListButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TestListButton.UseVisualStyleBackColor = False
        '
        'ResultHistoryButton
        '
        Me.ResultHistoryButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.ResultHistoryButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResultHistoryButton.FlatAppearance.BorderSize = 0
        Me.ResultHistoryButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ResultHistoryButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ResultHistoryButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ResultHistoryButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ResultHistoryButton.ForeColor = System.Drawing.Color.White
        Me.ResultHistoryButton.Location = New System.Drawing.Point(0, 45)
        Me.ResultHistoryButton.Margin = New System.Windows.Forms.Padding(0)
        Me.ResultHistoryButton.Name = "ResultHistoryButton"
        Me.ResultHistoryButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.ResultHistoryButton.Size = New System.Drawing.Size(245, 45)
        Me.ResultHistoryButton.TabIndex = 1
        Me.ResultHistoryButton.Text = "成績の確認と復習"
        Me.ResultHistoryButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ResultHistoryButton.UseVisualStyleBackColor = False
        '
        'SettingsButton
        '
        Me.SettingsButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.SettingsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SettingsButton.FlatAppearance.BorderSize = 0
        Me.SettingsButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SettingsButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SettingsButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SettingsButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SettingsButton.ForeColor = System.Drawing.Color.White
        Me.SettingsButton.Location = New System.Drawing.Point(0, 90)
        Me.SettingsButton.Margin = New System.Windows.Forms.Padding(0)
        Me.SettingsButton.Name = "SettingsButton"
        Me.SettingsButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.SettingsButton.Size = New System.Drawing.Size(245, 45)
        Me.SettingsButton.TabIndex = 2
        Me.SettingsButton.Text = "オプション"
        Me.SettingsButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SettingsButton.UseVisualStyleBackColor = False
        Me.SettingsButton.Visible = False
        '
        'ExitButton
        '
        Me.ExitButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.ExitButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ExitButton.FlatAppearance.BorderSize = 0
        Me.ExitButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExitButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExitButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ExitButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ExitButton.ForeColor = System.Drawing.Color.White
        Me.ExitButton.Location = New System.Drawing.Point(0, 135)
        Me.ExitButton.Margin = New System.Windows.Forms.Padding(0)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.ExitButton.Size = New System.Drawing.Size(245, 45)
        Me.ExitButton.TabIndex = 3
        Me.ExitButton.Text = "終了"
        Me.ExitButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ExitButton.UseVisualStyleBackColor = False
        '
        'MainPanel
        '
        Me.MainPanel.Controls.Add(Me.MainTestPanel)
        Me.MainPanel.Controls.Add(Me.MainPrintReportPanel)
        Me.MainPanel.Controls.Add(Me.MainTestResultPanel)
        Me.MainPanel.Controls.Add(Me.MainTestResultDetailPanel)
        Me.MainPanel.Controls.Add(Me.MainUpdatePanel)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(245, 0)
        Me.MainPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(763, 662)
        Me.MainPanel.TabIndex = 12
        '
        'MainTestPanel
        '
        Me.MainTestPanel.BackColor = System.Drawing.Color.Transparent
        Me.MainTestPanel.DataSource = Nothing
        Me.MainTestPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTestPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainTestPanel.Margin = New System.Windows.Forms.Padding(8, 10, 8, 10)
        Me.MainTestPanel.Name = "MainTestPanel"
        Me.MainTestPanel.Size = New System.Drawing.Size(763, 662)
        Me.MainTestPanel.TabIndex = 13
        '
        'MainPrintReportPanel
        '
        Me.MainPrintReportPanel.BackColor = System.Drawing.Color.Transparent
        Me.MainPrintReportPanel.DataSource = Nothing
        Me.MainPrintReportPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPrintReportPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainPrintReportPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainPrintReportPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainPrintReportPanel.MinimumSize = New System.Drawing.Size(614, 549)
        Me.MainPrintReportPanel.Name = "MainPrintReportPanel"
        Me.MainPrintReportPanel.Size = New System.Drawing.Size(763, 662)
        Me.MainPrintReportPanel.TabIndex = 16
        Me.MainPrintReportPanel.TestResult = Nothing
        '
        'MainTestResultPanel
        '
        Me.MainTestResultPanel.BackColor = System.Drawing.Color.White
        Me.MainTestResultPanel.DataSource = Nothing
        Me.MainTestResultPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTestResultPanel.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainTestResultPanel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MainTestResultPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainTestResultPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainTestResultPanel.Name = "MainTestResultPanel"
        Me.MainTestResultPanel.Size = New System.Drawing.Size(763, 662)
        Me.MainTestResultPanel.TabIndex = 14
        '
        'MainTestResultDetailPanel
        '
        Me.MainTestResultDetailPanel.AutoScroll = True
        Me.MainTestResultDetailPanel.BackColor = System.Drawing.Color.White
        Me.MainTestResultDetailPanel.DataSource = Nothing
        Me.MainTestResultDetailPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTestResultDetailPanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainTestResultDetailPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainTestResultDetailPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MainTestResultDetailPanel.Name = "MainTestResultDetailPanel"
        Me.MainTestResultDetailPanel.Size = New System.Drawing.Size(763, 662)
        Me.MainTestResultDetailPanel.TabIndex = 15
        Me.MainTestResultDetailPanel.TestResultId = 0
        '
        'MainUpdatePanel
        '
        Me.MainUpdatePanel.BackColor = System.Drawing.Color.White
        Me.MainUpdatePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainUpdatePanel.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MainUpdatePanel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.MainUpdatePanel.Location = New System.Drawing.Point(0, 0)
        Me.MainUpdatePanel.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.MainUpdatePanel.Name = "MainUpdatePanel"
        Me.MainUpdatePanel.Size = New System.Drawing.Size(763, 662)
        Me.MainUpdatePanel.TabIndex = 19
        '
        'MenuForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1008, 662)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.MenuPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(1024, 687)
        Me.Name = "MenuForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Microsoft Office Specialist 模擬テスト [ライブラリ編集]"
        Me.MenuPanel.ResumeLayout(False)
        Me.BottomFlowLayoutPanel.ResumeLayout(False)
        CType(Me.ZalroVanLogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuFlowLayoutPanel.ResumeLayout(False)
        Me.MainPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataStoreFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MenuPanel As System.Windows.Forms.Panel
    Friend WithEvents TestListButton As System.Windows.Forms.Button
    Friend WithEvents MenuFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ResultHistoryButton As System.Windows.Forms.Button
    Friend WithEvents SettingsButton As System.Windows.Forms.Button
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents TitlePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MainPanel As System.Windows.Forms.Panel
    Friend WithEvents MainTestPanel As Zalrovan.Mos.Core.TestPanel
    Friend WithEvents BottomFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents AboutButton As System.Windows.Forms.Button
    Friend WithEvents MainTestResultPanel As Zalrovan.Mos.Core.TestResultPanel
    Friend WithEvents MainTestResultDetailPanel As Zalrovan.Mos.Core.TestResultDetailPanel
    Friend WithEvents ZalroVanLogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents MainPrintReportPanel As Zalrovan.Mos.Core.PrintReportPanel
    Friend WithEvents MainUpdatePanel As Zalrovan.Mos.Core.UpdatePanel
    Friend WithEvents UpdateButton As System.Windows.Forms.Button
    Friend WithEvents AttentionButton As System.Windows.Forms.Button
End Class
