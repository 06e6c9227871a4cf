<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdatePanel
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
    'コードエディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.UpdateTitleLabel = New System.Windows.Forms.Label()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.UpdateInfoDataGridView = New System.Windows.Forms.DataGridView()
        Me.VersionColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReleaseDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReleaseNoteColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.UpdateInfoBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.UpdateInfoDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpdateInfoBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LineShapeLabel
        '
        Me.LineShapeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineShapeLabel.BackColor = System.Drawing.Color.DimGray
        Me.LineShapeLabel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LineShapeLabel.Location = New System.Drawing.Point(23, 64)
        Me.LineShapeLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.LineShapeLabel.Name = "LineShapeLabel"
        Me.LineShapeLabel.Size = New System.Drawing.Size(715, 1)
        Me.LineShapeLabel.TabIndex = 0
        '
        'UpdateTitleLabel
        '
        Me.UpdateTitleLabel.AutoSize = True
        Me.UpdateTitleLabel.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UpdateTitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpdateTitleLabel.Location = New System.Drawing.Point(23, 24)
        Me.UpdateTitleLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.UpdateTitleLabel.Name = "UpdateTitleLabel"
        Me.UpdateTitleLabel.Size = New System.Drawing.Size(157, 30)
        Me.UpdateTitleLabel.TabIndex = 1
        Me.UpdateTitleLabel.Text = "更新プログラム"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(23, 78)
        Me.DescriptionLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(300, 20)
        Me.DescriptionLabel.TabIndex = 2
        Me.DescriptionLabel.Text = "更新プログラムを確認しています。"
        '
        'UpdateInfoDataGridView
        '
        Me.UpdateInfoDataGridView.AllowUserToAddRows = False
        Me.UpdateInfoDataGridView.AllowUserToDeleteRows = False
        Me.UpdateInfoDataGridView.AllowUserToResizeColumns = False
        Me.UpdateInfoDataGridView.AllowUserToResizeRows = False
        Me.UpdateInfoDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateInfoDataGridView.AutoGenerateColumns = False
        Me.UpdateInfoDataGridView.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.UpdateInfoDataGridView.BackgroundColor = System.Drawing.Color.White
        Me.UpdateInfoDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UpdateInfoDataGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.UpdateInfoDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UpdateInfoDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.UpdateInfoDataGridView.ColumnHeadersHeight = 30
        Me.UpdateInfoDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.UpdateInfoDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.VersionColumn, Me.ReleaseDateColumn, Me.ReleaseNoteColumn})
        Me.UpdateInfoDataGridView.DataSource = Me.UpdateInfoBindingSource
        Me.UpdateInfoDataGridView.Location = New System.Drawing.Point(23, 110)
        Me.UpdateInfoDataGridView.MultiSelect = False
        Me.UpdateInfoDataGridView.Name = "UpdateInfoDataGridView"
        Me.UpdateInfoDataGridView.ReadOnly = True
        Me.UpdateInfoDataGridView.RowHeadersVisible = False
        Me.UpdateInfoDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.UpdateInfoDataGridView.Size = New System.Drawing.Size(715, 530)
        Me.UpdateInfoDataGridView.TabIndex = 3
        '
        'VersionColumn
        '
        Me.VersionColumn.DataPropertyName = "Version"
        Me.VersionColumn.HeaderText = "バージョン"
        Me.VersionColumn.Name = "VersionColumn"
        Me.VersionColumn.ReadOnly = True
        Me.VersionColumn.Width = 150
        '
        'ReleaseDateColumn
        '
        Me.ReleaseDateColumn.DataPropertyName = "ReleaseDate"
        DataGridViewCellStyle2.Format = "yyyy/MM/dd"
        Me.ReleaseDateColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.ReleaseDateColumn.HeaderText = "公開日"
        Me.ReleaseDateColumn.Name = "ReleaseDateColumn"
        Me.ReleaseDateColumn.ReadOnly = True
        Me.ReleaseDateColumn.Width = 130
        '
        'ReleaseNoteColumn
        '
        Me.ReleaseNoteColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ReleaseNoteColumn.DataPropertyName = "ReleaseNote"
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ReleaseNoteColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.ReleaseNoteColumn.HeaderText = "内容"
        Me.ReleaseNoteColumn.Name = "ReleaseNoteColumn"
        Me.ReleaseNoteColumn.ReadOnly = True
        '
        'UpdatePanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.UpdateInfoDataGridView)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.UpdateTitleLabel)
        Me.Controls.Add(Me.LineShapeLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.Name = "UpdatePanel"
        Me.Size = New System.Drawing.Size(763, 662)
        CType(Me.UpdateInfoDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpdateInfoBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LineShapeLabel As System.Windows.Forms.Label
    Friend WithEvents UpdateTitleLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents UpdateInfoDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents VersionColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReleaseDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReleaseNoteColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UpdateInfoBindingSource As System.Windows.Forms.BindingSource
End Class
