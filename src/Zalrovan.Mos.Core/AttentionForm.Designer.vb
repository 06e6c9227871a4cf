<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttentionForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AttentionForm))
        Me.AttentionWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'AttentionWebBrowser
        '
        Me.AttentionWebBrowser.AllowWebBrowserDrop = False
        Me.AttentionWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttentionWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.AttentionWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.AttentionWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.AttentionWebBrowser.Name = "AttentionWebBrowser"
        Me.AttentionWebBrowser.Size = New System.Drawing.Size(839, 661)
        Me.AttentionWebBrowser.TabIndex = 5
        Me.AttentionWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'AttentionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(839, 661)
        Me.Controls.Add(Me.AttentionWebBrowser)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "AttentionForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用上の注意点"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AttentionWebBrowser As WebBrowser
End Class
