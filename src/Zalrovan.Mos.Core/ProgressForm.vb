''' <summary>
''' Styles the progress window with AssemblyUtility's icon, caption, base colour and title image,
''' plus the loading image from project resources.
''' </summary>
Public Class ProgressForm
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Initialize()
    End Sub

    ''' <summary>
    ''' Needs InitializeComponent to have run first, since it creates MenuPanel and both picture
    ''' boxes.
    ''' </summary>
    Private Sub Initialize()
        ' ウィンドウアイコンをMOSのアイコンに変える
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)

        ' 標題
        Me.Text = AssemblyUtility.GetFormText(Me)

        ' メニュービューの背景色
        Me.MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        Me.BackColor = AssemblyUtility.GetBaseColor(Nothing)


        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)
        Me.LoadingPictureBox.Image = My.Resources.loading
    End Sub
End Class
