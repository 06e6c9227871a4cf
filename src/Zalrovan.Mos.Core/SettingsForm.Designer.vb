<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
    Me.UserNameTextBox = New System.Windows.Forms.TextBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.BrowseDataDirectoryPathButton = New System.Windows.Forms.Button()
    Me.ResultDatSavePathTextBox = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.LineShapeLabel = New System.Windows.Forms.Label()
    Me.TestListTitleLabel = New System.Windows.Forms.Label()
    Me.OutputLabel = New System.Windows.Forms.Label()
    Me.DataDirectoryFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
    Me.OkButton = New System.Windows.Forms.Button()
    Me.AbortButton = New System.Windows.Forms.Button()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'UserNameTextBox
    '
    Me.UserNameTextBox.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.UserNameTextBox.Location = New System.Drawing.Point(164, 334)
    Me.UserNameTextBox.MaxLength = 64
    Me.UserNameTextBox.Name = "UserNameTextBox"
    Me.UserNameTextBox.Size = New System.Drawing.Size(140, 23)
    Me.UserNameTextBox.TabIndex = 10
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.Label6.Location = New System.Drawing.Point(40, 337)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(69, 15)
    Me.Label6.TabIndex = 9
    Me.Label6.Text = "お名前(&N) :"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label5.Location = New System.Drawing.Point(40, 131)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(422, 45)
    Me.Label5.TabIndex = 3
    Me.Label5.Text = "保存先フォルダーを変更する場合は、ここで設定を行います。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "USBメモリーなど別の場所に保" & _
    "存したい場合に選択してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "模擬テストプログラムは次回起動以降もこの場所を利用して読み込み、保存を行います。"
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.Label4.Location = New System.Drawing.Point(40, 302)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(265, 15)
    Me.Label4.TabIndex = 8
    Me.Label4.Text = "成績印刷時に既定で表示されるお名前を設定します。"
    '
    'Label3
    '
    Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label3.BackColor = System.Drawing.Color.LightGray
    Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Bold)
    Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.Label3.Location = New System.Drawing.Point(26, 258)
    Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
    Me.Label3.Size = New System.Drawing.Size(602, 24)
    Me.Label3.TabIndex = 7
    Me.Label3.Text = "印刷のお名前"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'BrowseDataDirectoryPathButton
    '
    Me.BrowseDataDirectoryPathButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.BrowseDataDirectoryPathButton.Location = New System.Drawing.Point(533, 201)
    Me.BrowseDataDirectoryPathButton.Name = "BrowseDataDirectoryPathButton"
    Me.BrowseDataDirectoryPathButton.Size = New System.Drawing.Size(75, 23)
    Me.BrowseDataDirectoryPathButton.TabIndex = 6
    Me.BrowseDataDirectoryPathButton.Text = "参照(&B)..."
    Me.BrowseDataDirectoryPathButton.UseVisualStyleBackColor = True
    '
    'ResultDatSavePathTextBox
    '
    Me.ResultDatSavePathTextBox.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.ResultDatSavePathTextBox.Location = New System.Drawing.Point(164, 200)
    Me.ResultDatSavePathTextBox.Name = "ResultDatSavePathTextBox"
    Me.ResultDatSavePathTextBox.Size = New System.Drawing.Size(351, 23)
    Me.ResultDatSavePathTextBox.TabIndex = 5
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 9.0!)
    Me.Label2.Location = New System.Drawing.Point(40, 203)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(114, 15)
    Me.Label2.TabIndex = 4
    Me.Label2.Text = "保存先フォルダー(&F) :"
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
    Me.LineShapeLabel.Size = New System.Drawing.Size(605, 1)
    Me.LineShapeLabel.TabIndex = 1
    '
    'TestListTitleLabel
    '
    Me.TestListTitleLabel.AutoSize = True
    Me.TestListTitleLabel.Font = New System.Drawing.Font("メイリオ", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.TestListTitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.TestListTitleLabel.Location = New System.Drawing.Point(23, 24)
    Me.TestListTitleLabel.Name = "TestListTitleLabel"
    Me.TestListTitleLabel.Size = New System.Drawing.Size(135, 36)
    Me.TestListTitleLabel.TabIndex = 0
    Me.TestListTitleLabel.Text = "オプション"
    '
    'OutputLabel
    '
    Me.OutputLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.OutputLabel.BackColor = System.Drawing.Color.LightGray
    Me.OutputLabel.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Bold)
    Me.OutputLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
    Me.OutputLabel.Location = New System.Drawing.Point(25, 95)
    Me.OutputLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
    Me.OutputLabel.Name = "OutputLabel"
    Me.OutputLabel.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
    Me.OutputLabel.Size = New System.Drawing.Size(602, 24)
    Me.OutputLabel.TabIndex = 2
    Me.OutputLabel.Text = "成績保存先"
    Me.OutputLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'DataDirectoryFolderBrowserDialog
    '
    Me.DataDirectoryFolderBrowserDialog.Description = "模擬試験プログラムの採点結果データを保存する場所を選択してください。"
    '
    'OkButton
    '
    Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.OkButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.OkButton.Location = New System.Drawing.Point(463, 402)
    Me.OkButton.Name = "OkButton"
    Me.OkButton.Size = New System.Drawing.Size(75, 23)
    Me.OkButton.TabIndex = 12
    Me.OkButton.Text = "OK"
    Me.OkButton.UseVisualStyleBackColor = True
    '
    'AbortButton
    '
    Me.AbortButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.AbortButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.AbortButton.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.AbortButton.Location = New System.Drawing.Point(553, 402)
    Me.AbortButton.Name = "AbortButton"
    Me.AbortButton.Size = New System.Drawing.Size(75, 23)
    Me.AbortButton.TabIndex = 13
    Me.AbortButton.Text = "キャンセル"
    Me.AbortButton.UseVisualStyleBackColor = True
    '
    'Label7
    '
    Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label7.BackColor = System.Drawing.Color.DimGray
    Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.Label7.Font = New System.Drawing.Font("メイリオ", 12.0!)
    Me.Label7.Location = New System.Drawing.Point(24, 392)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(605, 1)
    Me.Label7.TabIndex = 11
    '
    'SettingsForm
    '
    Me.AcceptButton = Me.OkButton
    Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.AbortButton
    Me.ClientSize = New System.Drawing.Size(648, 441)
    Me.Controls.Add(Me.UserNameTextBox)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.BrowseDataDirectoryPathButton)
    Me.Controls.Add(Me.ResultDatSavePathTextBox)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.LineShapeLabel)
    Me.Controls.Add(Me.TestListTitleLabel)
    Me.Controls.Add(Me.OutputLabel)
    Me.Controls.Add(Me.OkButton)
    Me.Controls.Add(Me.AbortButton)
    Me.Controls.Add(Me.Label7)
    Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Margin = New System.Windows.Forms.Padding(5)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "SettingsForm"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "オプション"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents UserNameTextBox As System.Windows.Forms.TextBox
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents BrowseDataDirectoryPathButton As System.Windows.Forms.Button
  Friend WithEvents ResultDatSavePathTextBox As System.Windows.Forms.TextBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents LineShapeLabel As System.Windows.Forms.Label
  Friend WithEvents TestListTitleLabel As System.Windows.Forms.Label
  Friend WithEvents OutputLabel As System.Windows.Forms.Label
  Friend WithEvents DataDirectoryFolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
  Friend WithEvents OkButton As System.Windows.Forms.Button
  Friend WithEvents AbortButton As System.Windows.Forms.Button
  Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
