''' <summary>
''' Shows result images in a tile window whose embedded browser loads whatever address is assigned
''' to NavigationUrl; the caption is set once at construction.
''' </summary>
Public Class ResultImagesForm
    Implements ITileForm

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ApplyResources()
    End Sub


    '=========================================================================
    '= ウィンドウの初期化
    '-------------------------------------------------------------------------
    Private Sub ApplyResources()
        Me.Text = AssemblyUtility.GetFormText(Me)
    End Sub


    Private _navigationUrl As String
    Public Property NavigationUrl As String
        Get
            Return _navigationUrl
        End Get
        Set(value As String)
            _navigationUrl = value
            ' Every assignment starts a new navigation, even when the address is unchanged.
            Me.ResultImagesWebBrowser.Navigate(value)
        End Set
    End Property
End Class
