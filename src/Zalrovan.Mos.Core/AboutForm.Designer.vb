<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitlePictureBox = New System.Windows.Forms.PictureBox()
        Me.BottomFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.OpenSupportUrlButton = New System.Windows.Forms.Button()
        Me.SeparatorLabel = New System.Windows.Forms.Label()
        Me.MenuPanel = New System.Windows.Forms.Panel()
        Me.MainPanel = New System.Windows.Forms.Panel()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.AboutTextBox = New System.Windows.Forms.TextBox()
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BottomFlowLayoutPanel.SuspendLayout()
        Me.MenuPanel.SuspendLayout()
        Me.MainPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TitlePictureBox
        '
        Me.TitlePictureBox.BackColor = System.Drawing.Color.Transparent
        Me.TitlePictureBox.Location = New System.Drawing.Point(0, 0)
        Me.TitlePictureBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TitlePictureBox.Name = "TitlePictureBox"
        Me.TitlePictureBox.Size = New System.Drawing.Size(245, 151)
        Me.TitlePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TitlePictureBox.TabIndex = 2
        Me.TitlePictureBox.TabStop = False
        '
        'BottomFlowLayoutPanel
        '
        Me.BottomFlowLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.BottomFlowLayoutPanel.Controls.Add(Me.OpenSupportUrlButton)
        Me.BottomFlowLayoutPanel.Controls.Add(Me.SeparatorLabel)
        Me.BottomFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.BottomUp
        Me.BottomFlowLayoutPanel.Location = New System.Drawing.Point(0, 218)
        Me.BottomFlowLayoutPanel.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.BottomFlowLayoutPanel.Name = "BottomFlowLayoutPanel"
        Me.BottomFlowLayoutPanel.Size = New System.Drawing.Size(245, 83)
        Me.BottomFlowLayoutPanel.TabIndex = 3
        '
        'OpenSupportUrlButton
        '
        Me.OpenSupportUrlButton.BackColor = System.Drawing.Color.Transparent
        Me.OpenSupportUrlButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OpenSupportUrlButton.FlatAppearance.BorderSize = 0
        Me.OpenSupportUrlButton.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.OpenSupportUrlButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.OpenSupportUrlButton.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.OpenSupportUrlButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OpenSupportUrlButton.ForeColor = System.Drawing.Color.White
        Me.OpenSupportUrlButton.Location = New System.Drawing.Point(0, 38)
        Me.OpenSupportUrlButton.Margin = New System.Windows.Forms.Padding(0)
        Me.OpenSupportUrlButton.Name = "OpenSupportUrlButton"
        Me.OpenSupportUrlButton.Padding = New System.Windows.Forms.Padding(30, 0, 0, 0)
        Me.OpenSupportUrlButton.Size = New System.Drawing.Size(245, 45)
        Me.OpenSupportUrlButton.TabIndex = 1
        Me.OpenSupportUrlButton.Text = "サポートサイトを開く..."
        Me.OpenSupportUrlButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OpenSupportUrlButton.UseVisualStyleBackColor = False
        '
        'SeparatorLabel
        '
        Me.SeparatorLabel.BackColor = System.Drawing.Color.White
        Me.SeparatorLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.SeparatorLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SeparatorLabel.Location = New System.Drawing.Point(30, 29)
        Me.SeparatorLabel.Margin = New System.Windows.Forms.Padding(30, 8, 30, 8)
        Me.SeparatorLabel.Name = "SeparatorLabel"
        Me.SeparatorLabel.Size = New System.Drawing.Size(185, 1)
        Me.SeparatorLabel.TabIndex = 2
        '
        'MenuPanel
        '
        Me.MenuPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.MenuPanel.Controls.Add(Me.BottomFlowLayoutPanel)
        Me.MenuPanel.Controls.Add(Me.TitlePictureBox)
        Me.MenuPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuPanel.Location = New System.Drawing.Point(0, 0)
        Me.MenuPanel.Margin = New System.Windows.Forms.Padding(5)
        Me.MenuPanel.Name = "MenuPanel"
        Me.MenuPanel.Size = New System.Drawing.Size(245, 301)
        Me.MenuPanel.TabIndex = 11
        '
        'MainPanel
        '
        Me.MainPanel.BackColor = System.Drawing.Color.White
        Me.MainPanel.Controls.Add(Me.OkButton)
        Me.MainPanel.Controls.Add(Me.AboutTextBox)
        Me.MainPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainPanel.Location = New System.Drawing.Point(245, 0)
        Me.MainPanel.Name = "MainPanel"
        Me.MainPanel.Size = New System.Drawing.Size(447, 301)
        Me.MainPanel.TabIndex = 12
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OkButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OkButton.Location = New System.Drawing.Point(265, 256)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(160, 30)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'AboutTextBox
        '
        Me.AboutTextBox.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
        Me.AboutTextBox.Location = New System.Drawing.Point(22, 20)
        Me.AboutTextBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AboutTextBox.Multiline = True
        Me.AboutTextBox.Name = "AboutTextBox"
        Me.AboutTextBox.ReadOnly = True
        Me.AboutTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.AboutTextBox.Size = New System.Drawing.Size(403, 228)
        Me.AboutTextBox.TabIndex = 4
        '
        'AboutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(143, Byte), Integer), CType(CType(151, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(692, 301)
        Me.Controls.Add(Me.MainPanel)
        Me.Controls.Add(Me.MenuPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.Text = "AboutForm"
        CType(Me.TitlePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BottomFlowLayoutPanel.ResumeLayout(False)
        Me.MenuPanel.ResumeLayout(False)
        Me.MainPanel.ResumeLayout(False)
        Me.MainPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TitlePictureBox As PictureBox
    Friend WithEvents BottomFlowLayoutPanel As FlowLayoutPanel
    Friend WithEvents OpenSupportUrlButton As Button
    Friend WithEvents SeparatorLabel As Label
    Friend WithEvents MenuPanel As Panel
    Friend WithEvents MainPanel As Panel
    Friend WithEvents OkButton As Button
    Friend WithEvents AboutTextBox As TextBox
End Class
