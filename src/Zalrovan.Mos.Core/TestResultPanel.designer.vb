<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestResultPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestResultPanel))
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.LineShapeLabel = New System.Windows.Forms.Label()
        Me.TestListTitleLabel = New System.Windows.Forms.Label()
        Me.ResultDataGridView = New System.Windows.Forms.DataGridView()
        Me.TestBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TestResultBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.AttentionLabel = New System.Windows.Forms.Label()
        Me.IsSuccessColumn = New System.Windows.Forms.DataGridViewImageColumn()
        Me.TestDateColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PointColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RequiredTimeColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TestNameColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.IsSuccessValueColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DeleteButtonColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.ResultDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestResultBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.LineShapeLabel.TabIndex = 9
        '
        'TestListTitleLabel
        '
        Me.TestListTitleLabel.AutoSize = True
        Me.TestListTitleLabel.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TestListTitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TestListTitleLabel.Location = New System.Drawing.Point(23, 24)
        Me.TestListTitleLabel.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.TestListTitleLabel.Name = "TestListTitleLabel"
        Me.TestListTitleLabel.Size = New System.Drawing.Size(157, 30)
        Me.TestListTitleLabel.TabIndex = 7
        Me.TestListTitleLabel.Text = "これまでの成績"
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
        Me.ResultDataGridView.BackgroundColor = System.Drawing.Color.White
        Me.ResultDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ResultDataGridView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.ResultDataGridView.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ResultDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.ResultDataGridView.ColumnHeadersHeight = 38
        Me.ResultDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.ResultDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IsSuccessColumn, Me.TestDateColumn, Me.PointColumn, Me.RequiredTimeColumn, Me.TestNameColumn, Me.IsSuccessValueColumn, Me.DeleteButtonColumn})
        Me.ResultDataGridView.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ResultDataGridView.DataSource = Me.TestResultBindingSource
        Me.ResultDataGridView.Location = New System.Drawing.Point(23, 143)
        Me.ResultDataGridView.MultiSelect = False
        Me.ResultDataGridView.Name = "ResultDataGridView"
        Me.ResultDataGridView.ReadOnly = True
        Me.ResultDataGridView.RowHeadersVisible = False
        Me.ResultDataGridView.RowTemplate.Height = 38
        Me.ResultDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ResultDataGridView.Size = New System.Drawing.Size(724, 420)
        Me.ResultDataGridView.TabIndex = 11
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.DescriptionLabel.Location = New System.Drawing.Point(40, 77)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(369, 20)
        Me.DescriptionLabel.TabIndex = 32
        Me.DescriptionLabel.Text = "各行をクリックすると、テスト結果の確認と復習ができます。"
        '
        'AttentionLabel
        '
        Me.AttentionLabel.AutoSize = True
        Me.AttentionLabel.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.AttentionLabel.Location = New System.Drawing.Point(40, 107)
        Me.AttentionLabel.Name = "AttentionLabel"
        Me.AttentionLabel.Size = New System.Drawing.Size(594, 20)
        Me.AttentionLabel.TabIndex = 33
        Me.AttentionLabel.Text = "※成績は最新の20件が保存されます。この件数を超えた場合は古い成績から削除されます。"
        '
        'IsSuccessColumn
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.NullValue = CType(resources.GetObject("DataGridViewCellStyle2.NullValue"), Object)
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.IsSuccessColumn.DefaultCellStyle = DataGridViewCellStyle2
        Me.IsSuccessColumn.FillWeight = 65.0!
        Me.IsSuccessColumn.Frozen = True
        Me.IsSuccessColumn.HeaderText = "結果"
        Me.IsSuccessColumn.Name = "IsSuccessColumn"
        Me.IsSuccessColumn.ReadOnly = True
        Me.IsSuccessColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.IsSuccessColumn.Width = 65
        '
        'TestDateColumn
        '
        Me.TestDateColumn.DataPropertyName = "TestDate"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "d"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.TestDateColumn.DefaultCellStyle = DataGridViewCellStyle3
        Me.TestDateColumn.FillWeight = 130.0!
        Me.TestDateColumn.Frozen = True
        Me.TestDateColumn.HeaderText = "テスト実施日"
        Me.TestDateColumn.Name = "TestDateColumn"
        Me.TestDateColumn.ReadOnly = True
        Me.TestDateColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.TestDateColumn.Width = 130
        '
        'PointColumn
        '
        Me.PointColumn.DataPropertyName = "Point"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "0 点"
        DataGridViewCellStyle4.NullValue = "0 点"
        Me.PointColumn.DefaultCellStyle = DataGridViewCellStyle4
        Me.PointColumn.FillWeight = 80.0!
        Me.PointColumn.Frozen = True
        Me.PointColumn.HeaderText = "得点"
        Me.PointColumn.Name = "PointColumn"
        Me.PointColumn.ReadOnly = True
        Me.PointColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PointColumn.Width = 80
        '
        'RequiredTimeColumn
        '
        Me.RequiredTimeColumn.DataPropertyName = "RequiredTime"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "hh\:mm\:ss"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.RequiredTimeColumn.DefaultCellStyle = DataGridViewCellStyle5
        Me.RequiredTimeColumn.Frozen = True
        Me.RequiredTimeColumn.HeaderText = "経過時間"
        Me.RequiredTimeColumn.Name = "RequiredTimeColumn"
        Me.RequiredTimeColumn.ReadOnly = True
        Me.RequiredTimeColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TestNameColumn
        '
        Me.TestNameColumn.DataPropertyName = "TestId"
        Me.TestNameColumn.DataSource = Me.TestBindingSource
        DataGridViewCellStyle6.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.TestNameColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.TestNameColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.TestNameColumn.FillWeight = 240.0!
        Me.TestNameColumn.Frozen = True
        Me.TestNameColumn.HeaderText = "模擬テスト"
        Me.TestNameColumn.Name = "TestNameColumn"
        Me.TestNameColumn.ReadOnly = True
        Me.TestNameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TestNameColumn.Width = 240
        '
        'IsSuccessValueColumn
        '
        Me.IsSuccessValueColumn.DataPropertyName = "IsSuccess"
        Me.IsSuccessValueColumn.HeaderText = "結果値（非表示）"
        Me.IsSuccessValueColumn.Name = "IsSuccessValueColumn"
        Me.IsSuccessValueColumn.ReadOnly = True
        Me.IsSuccessValueColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IsSuccessValueColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IsSuccessValueColumn.Visible = False
        '
        'DeleteButtonColumn
        '
        DataGridViewCellStyle7.Padding = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.DeleteButtonColumn.DefaultCellStyle = DataGridViewCellStyle7
        Me.DeleteButtonColumn.FillWeight = 80.0!
        Me.DeleteButtonColumn.HeaderText = "削除"
        Me.DeleteButtonColumn.Name = "DeleteButtonColumn"
        Me.DeleteButtonColumn.ReadOnly = True
        Me.DeleteButtonColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DeleteButtonColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DeleteButtonColumn.ToolTipText = "この行の成績データを削除します。"
        Me.DeleteButtonColumn.Width = 80
        '
        'TestResultPanel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.AttentionLabel)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.ResultDataGridView)
        Me.Controls.Add(Me.LineShapeLabel)
        Me.Controls.Add(Me.TestListTitleLabel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Margin = New System.Windows.Forms.Padding(5, 6, 5, 6)
        Me.Name = "TestResultPanel"
        Me.Size = New System.Drawing.Size(763, 585)
        CType(Me.ResultDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestResultBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LineShapeLabel As Label
    Friend WithEvents TestListTitleLabel As Label
    Friend WithEvents ResultDataGridView As DataGridView
    Friend WithEvents TestResultBindingSource As BindingSource
    Friend WithEvents TestBindingSource As BindingSource
    Friend WithEvents DescriptionLabel As Label
    Friend WithEvents AttentionLabel As Label
    Friend WithEvents IsSuccessColumn As DataGridViewImageColumn
    Friend WithEvents TestDateColumn As DataGridViewTextBoxColumn
    Friend WithEvents PointColumn As DataGridViewTextBoxColumn
    Friend WithEvents RequiredTimeColumn As DataGridViewTextBoxColumn
    Friend WithEvents TestNameColumn As DataGridViewComboBoxColumn
    Friend WithEvents IsSuccessValueColumn As DataGridViewTextBoxColumn
    Friend WithEvents DeleteButtonColumn As DataGridViewTextBoxColumn
End Class
