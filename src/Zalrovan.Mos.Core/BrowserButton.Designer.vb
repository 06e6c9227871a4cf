<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrowserButton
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
    Me.ButtonWebBrowser = New System.Windows.Forms.WebBrowser()
    Me.SuspendLayout()
    '
    'ButtonWebBrowser
    '
    Me.ButtonWebBrowser.AllowWebBrowserDrop = False
    Me.ButtonWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ButtonWebBrowser.IsWebBrowserContextMenuEnabled = False
    Me.ButtonWebBrowser.Location = New System.Drawing.Point(0, 0)
    Me.ButtonWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
    Me.ButtonWebBrowser.Name = "ButtonWebBrowser"
    Me.ButtonWebBrowser.ScrollBarsEnabled = False
    Me.ButtonWebBrowser.Size = New System.Drawing.Size(200, 172)
    Me.ButtonWebBrowser.TabIndex = 0
    Me.ButtonWebBrowser.WebBrowserShortcutsEnabled = False
    '
    'BrowserButton
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.ButtonWebBrowser)
    Me.Name = "BrowserButton"
    Me.Size = New System.Drawing.Size(200, 172)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ButtonWebBrowser As System.Windows.Forms.WebBrowser
End Class
