<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionPanel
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
    Me.PictureBox3 = New System.Windows.Forms.PictureBox()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'PictureBox3
    '
    Me.PictureBox3.BackgroundImage = My.Resources.Resources.SectionBar_footer
    Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PictureBox3.Location = New System.Drawing.Point(190, 538)
    Me.PictureBox3.Name = "PictureBox3"
    Me.PictureBox3.Size = New System.Drawing.Size(424, 44)
    Me.PictureBox3.TabIndex = 39
    Me.PictureBox3.TabStop = False
    '
    'PictureBox1
    '
    Me.PictureBox1.BackgroundImage = My.Resources.Resources.SectionBar_header
    Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.PictureBox1.Location = New System.Drawing.Point(190, 7)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(424, 28)
    Me.PictureBox1.TabIndex = 37
    Me.PictureBox1.TabStop = False
    '
    'PictureBox2
    '
    Me.PictureBox2.BackgroundImage = My.Resources.Resources.SectionBar_bar
    Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.PictureBox2.Location = New System.Drawing.Point(190, 29)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(424, 519)
    Me.PictureBox2.TabIndex = 38
    Me.PictureBox2.TabStop = False
    '
    'SectionPanel
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.White
    Me.Controls.Add(Me.PictureBox3)
    Me.Controls.Add(Me.PictureBox1)
    Me.Controls.Add(Me.PictureBox2)
    Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Margin = New System.Windows.Forms.Padding(5)
    Me.Name = "SectionPanel"
    Me.Size = New System.Drawing.Size(763, 597)
    CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox

End Class
