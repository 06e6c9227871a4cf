<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestPanel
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
        Me.TestListFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.SuspendLayout()
        '
        'TestListFlowLayoutPanel
        '
        Me.TestListFlowLayoutPanel.AutoScroll = True
        Me.TestListFlowLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.TestListFlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TestListFlowLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.TestListFlowLayoutPanel.Name = "TestListFlowLayoutPanel"
        Me.TestListFlowLayoutPanel.Padding = New System.Windows.Forms.Padding(20)
        Me.TestListFlowLayoutPanel.Size = New System.Drawing.Size(763, 662)
        Me.TestListFlowLayoutPanel.TabIndex = 0
        '
        'TestPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TestListFlowLayoutPanel)
        Me.Name = "TestPanel"
        Me.Size = New System.Drawing.Size(763, 662)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TestListFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel

End Class
