<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnswerForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AnswerForm))
        Me.StandardAnswerWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'StandardAnswerWebBrowser
        '
        Me.StandardAnswerWebBrowser.AllowWebBrowserDrop = False
        Me.StandardAnswerWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.StandardAnswerWebBrowser.IsWebBrowserContextMenuEnabled = False
        Me.StandardAnswerWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.StandardAnswerWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.StandardAnswerWebBrowser.Name = "StandardAnswerWebBrowser"
        Me.StandardAnswerWebBrowser.Size = New System.Drawing.Size(884, 561)
        Me.StandardAnswerWebBrowser.TabIndex = 5
        Me.StandardAnswerWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'AnswerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.StandardAnswerWebBrowser)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "AnswerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "解答"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents StandardAnswerWebBrowser As System.Windows.Forms.WebBrowser
End Class
