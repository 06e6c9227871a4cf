<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PreviewButton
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
    'コード エディターを使って変更した場合、エディターにより変更することが困難である。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PreviewPictureBox = New System.Windows.Forms.PictureBox()
        Me.PreviewLabel = New System.Windows.Forms.Label()
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PreviewPictureBox
        '
        Me.PreviewPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PreviewPictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PreviewPictureBox.Location = New System.Drawing.Point(10, 10)
        Me.PreviewPictureBox.Name = "PreviewPictureBox"
        Me.PreviewPictureBox.Size = New System.Drawing.Size(151, 112)
        Me.PreviewPictureBox.TabIndex = 0
        Me.PreviewPictureBox.TabStop = False
        '
        'PreviewLabel
        '
        Me.PreviewLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PreviewLabel.AutoEllipsis = True
        Me.PreviewLabel.BackColor = System.Drawing.Color.Transparent
        Me.PreviewLabel.Font = New System.Drawing.Font("メイリオ", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.PreviewLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.PreviewLabel.Location = New System.Drawing.Point(6, 125)
        Me.PreviewLabel.Name = "PreviewLabel"
        Me.PreviewLabel.Size = New System.Drawing.Size(155, 47)
        Me.PreviewLabel.TabIndex = 1
        Me.PreviewLabel.Text = "サンプルテキストサンプルテキストサンプルテキスト"
        '
        'PreviewButton
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.PreviewLabel)
        Me.Controls.Add(Me.PreviewPictureBox)
        Me.Font = New System.Drawing.Font("メイリオ", 18.0!)
        Me.Name = "PreviewButton"
        Me.Padding = New System.Windows.Forms.Padding(10, 10, 10, 50)
        Me.Size = New System.Drawing.Size(171, 172)
        CType(Me.PreviewPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PreviewPictureBox As PictureBox
    Friend WithEvents PreviewLabel As Label
End Class
