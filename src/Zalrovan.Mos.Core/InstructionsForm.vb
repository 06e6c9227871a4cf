''' <summary>
''' Shows instructions in an embedded web browser: the window caption comes from AssemblyUtility,
''' setting NavigationUrl loads that page, and a user's attempt to close the form is cancelled.
''' </summary>
Public Class InstructionsForm
    Implements ITileForm
    Sub New()


        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()


        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ApplyResources()
    End Sub

    ''' <summary>
    ''' リソースを適用します。
    ''' </summary>
    Private Sub ApplyResources()
        Text = AssemblyUtility.GetFormText(Me)
    End Sub

    Private _navigationUrl As String
    Public Property NavigationUrl As String
        Get
            Return _navigationUrl
        End Get
        Set(value As String)
            _navigationUrl = value
            ' Every assignment starts a navigation, even when the value is unchanged.
            IntstructionsWebBrowser.Navigate(value)
        End Set
    End Property


    Friend Sub SetMaximizedBounds(bounds As Rectangle)
        MaximizedBounds = bounds
    End Sub

    Private Sub InstructionsForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only closes started by the user are cancelled; closes for other reasons still go ahead.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub
End Class
