<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintReportPanel
#Region "Windows フォーム デザイナーで生成されたコード "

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
    'コード エディター を使って変更した場合, エディターにより変更することが困難である。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.SaveNameCheckBox = New System.Windows.Forms.CheckBox()
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.BorderPanel = New System.Windows.Forms.Panel()
        Me.DocumentWebBrowser = New InternetExplorer.WebBrowser()
        Me.BorderPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrintButton
        '
        Me.PrintButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.PrintButton.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.PrintButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PrintButton.Image = My.Resources.Resources.Printer
        Me.PrintButton.Location = New System.Drawing.Point(514, 95)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(82, 51)
        Me.PrintButton.TabIndex = 6
        Me.PrintButton.Text = "印刷(&P)"
        Me.PrintButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.PrintButton.UseVisualStyleBackColor = False
        '
        'NameLabel
        '
        Me.NameLabel.AutoSize = True
        Me.NameLabel.Location = New System.Drawing.Point(19, 95)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(92, 20)
        Me.NameLabel.TabIndex = 3
        Me.NameLabel.Text = "お名前(&N) :"
        '
        'NameTextBox
        '
        Me.NameTextBox.Location = New System.Drawing.Point(117, 92)
        Me.NameTextBox.Name = "NameTextBox"
        Me.NameTextBox.Size = New System.Drawing.Size(379, 28)
        Me.NameTextBox.TabIndex = 4
        '
        'SaveNameCheckBox
        '
        Me.SaveNameCheckBox.AutoSize = True
        Me.SaveNameCheckBox.Location = New System.Drawing.Point(117, 126)
        Me.SaveNameCheckBox.Name = "SaveNameCheckBox"
        Me.SaveNameCheckBox.Size = New System.Drawing.Size(167, 24)
        Me.SaveNameCheckBox.TabIndex = 5
        Me.SaveNameCheckBox.Text = "お名前を記憶する(&S)"
        Me.SaveNameCheckBox.UseVisualStyleBackColor = True
        '
        'LineShapeLabel
        '
        Me.LineShapeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShapeLabel.BackColor = System.Drawing.Color.DimGray
        Me.LineShapeLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LineShapeLabel.Font = New System.Drawing.Font("メイリオ", 12.0!)
        Me.LineShapeLabel.Location = New System.Drawing.Point(23, 64)
        Me.LineShapeLabel.Name = "LineShapeLabel"
        Me.LineShapeLabel.Size = New System.Drawing.Size(708, 1)
        Me.LineShapeLabel.TabIndex = 2
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(83, 24)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(207, 36)
        Me.TitleLabel.TabIndex = 1
        Me.TitleLabel.Text = "結果レポート印刷"
        '
        'BackButton
        '
        Me.BackButton.FlatAppearance.BorderSize = 0
        Me.BackButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackButton.Image = My.Resources.Resources.BackButton
        Me.BackButton.Location = New System.Drawing.Point(24, 12)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(53, 49)
        Me.BackButton.TabIndex = 0
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'BorderPanel
        '
        Me.BorderPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BorderPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BorderPanel.Controls.Add(Me.DocumentWebBrowser)
        Me.BorderPanel.Location = New System.Drawing.Point(24, 156)
        Me.BorderPanel.Name = "BorderPanel"
        Me.BorderPanel.Size = New System.Drawing.Size(707, 388)
        Me.BorderPanel.TabIndex = 11
        '
        'DocumentWebBrowser
        '
        Me.DocumentWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.DocumentWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.DocumentWebBrowser.Name = "DocumentWebBrowser"
        Me.DocumentWebBrowser.Size = New System.Drawing.Size(705, 386)
        Me.DocumentWebBrowser.TabIndex = 0
        '
        'PrintReportPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.LineShapeLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.SaveNameCheckBox)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.BorderPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(614, 549)
        Me.Name = "PrintReportPanel"
        Me.Size = New System.Drawing.Size(755, 549)
        Me.BorderPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintButton As System.Windows.Forms.Button
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveNameCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LineShapeLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents BackButton As System.Windows.Forms.Button
    Friend WithEvents BorderPanel As System.Windows.Forms.Panel
    Friend WithEvents DocumentWebBrowser As InternetExplorer.WebBrowser

#End Region

End Class
