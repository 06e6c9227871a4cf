''' <summary>
''' On load, clears the embedded browser to a blank page, then shows the attention file from
''' FileUtility.
''' </summary>
Public Class AttentionForm
    Private Sub AttentionForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.AttentionWebBrowser.Navigate("about:blank")

        ' 取得したパスのデータは、すでに解決された状態になっているため、コピーする必要はない。
        Dim attentionFileFullName = FileUtility.GetAttensionFileInfo().FullName
        Me.AttentionWebBrowser.Navigate(attentionFileFullName)
    End Sub
End Class
