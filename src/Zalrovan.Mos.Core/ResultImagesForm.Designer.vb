Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ResultImagesForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2213:DisposableFieldsShouldBeDisposed")> _
    <DebuggerNonUserCode()> _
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultImagesForm))
        Me.ResultImagesWebBrowser = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'ResultImagesWebBrowser
        '
        Me.ResultImagesWebBrowser.AllowNavigation = False
        Me.ResultImagesWebBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultImagesWebBrowser.Location = New System.Drawing.Point(0, 0)
        Me.ResultImagesWebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ResultImagesWebBrowser.Name = "ResultImagesWebBrowser"
        Me.ResultImagesWebBrowser.Size = New System.Drawing.Size(284, 262)
        Me.ResultImagesWebBrowser.TabIndex = 0
        Me.ResultImagesWebBrowser.WebBrowserShortcutsEnabled = False
        '
        'ResultImagesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.ResultImagesWebBrowser)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ResultImagesForm"
        Me.Text = "サンプル"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ResultImagesWebBrowser As WebBrowser
End Class
