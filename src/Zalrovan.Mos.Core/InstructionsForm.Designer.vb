<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstructionsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InstructionsForm))
        Me.IntstructionsWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'IntstructionsWebBrowser
        '
        Me.IntstructionsWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IntstructionsWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.IntstructionsWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.IntstructionsWebBrowser.Margin = New System.Windows.Forms.Padding(5)
        Me.IntstructionsWebBrowser.MinimumSize = New System.Drawing.Size(33, 33)
        Me.IntstructionsWebBrowser.Name = "IntstructionsWebBrowser"
        Me.IntstructionsWebBrowser.ScriptErrorsSuppressed = True
        Me.IntstructionsWebBrowser.Size = New System.Drawing.Size(752, 275)
        Me.IntstructionsWebBrowser.TabIndex = 0
        Me.IntstructionsWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'InstructionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 275)
        Me.Controls.Add(Me.IntstructionsWebBrowser)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(768, 100)
        Me.Name = "InstructionsForm"
        Me.ShowInTaskbar = False
        Me.Text = "インストラクション"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents IntstructionsWebBrowser As System.Windows.Forms.WebBrowser
End Class
