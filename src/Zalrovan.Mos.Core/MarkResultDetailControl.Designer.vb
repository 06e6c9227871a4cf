<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarkResultDetailControl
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
        Me.ResultPictureBox = New System.Windows.Forms.PictureBox()
        Me.ResultTextLabel = New System.Windows.Forms.Label()
        CType(Me.ResultPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultPictureBox
        '
        Me.ResultPictureBox.Image = My.Resources.Resources.Invalid
        Me.ResultPictureBox.Location = New System.Drawing.Point(10, 5)
        Me.ResultPictureBox.Name = "ResultPictureBox"
        Me.ResultPictureBox.Padding = New System.Windows.Forms.Padding(6)
        Me.ResultPictureBox.Size = New System.Drawing.Size(36, 36)
        Me.ResultPictureBox.TabIndex = 0
        Me.ResultPictureBox.TabStop = False
        '
        'ResultTextLabel
        '
        Me.ResultTextLabel.AutoSize = True
        Me.ResultTextLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ResultTextLabel.Location = New System.Drawing.Point(52, 13)
        Me.ResultTextLabel.Name = "ResultTextLabel"
        Me.ResultTextLabel.Size = New System.Drawing.Size(57, 20)
        Me.ResultTextLabel.TabIndex = 1
        Me.ResultTextLabel.Text = "不合格"
        '
        'MarkResultDetailControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.ResultTextLabel)
        Me.Controls.Add(Me.ResultPictureBox)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "MarkResultDetailControl"
        Me.Size = New System.Drawing.Size(690, 46)
        CType(Me.ResultPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResultPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ResultTextLabel As System.Windows.Forms.Label
End Class
