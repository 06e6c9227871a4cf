''' <summary>
''' 練習モードの採点結果画面で、問題の合否を印と文字で表示します。
''' </summary>
Public Class MarkResultDetailControl

    ''' <summary>
    ''' Backing field. The picture and label change only when IsValid is assigned, not when this
    ''' field is initialised.
    ''' </summary>
    Private _isValid As Boolean = False

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' 採点結果画面の先頭に置く、標準の合否表示を作成します。
    ''' </summary>
    Public Shared Function NewStandardMarkResultDetailControl() As MarkResultDetailControl
        Dim control As New MarkResultDetailControl
        ' Assigning False explicitly runs the setter, so the picture and label show the failed
        ' state instead of whatever the designer set.
        control.IsValid = False
        Return control
    End Function

    ''' <summary>
    ''' 合格のとき True です。設定すると印と文字が切り替わります。
    ''' </summary>
    Public Property IsValid As Boolean
        Get
            Return _isValid
        End Get
        Set(value As Boolean)
            ' Every assignment, even of an unchanged value, reassigns the picture and text. Each
            ' read of My.Resources.Valid or Invalid yields a new Bitmap.
            _isValid = value
            If value Then
                Me.ResultPictureBox.Image = My.Resources.Valid
                Me.ResultTextLabel.Text = My.Resources.MessageValid
            Else
                Me.ResultPictureBox.Image = My.Resources.Invalid
                Me.ResultTextLabel.Text = My.Resources.MessageInValid
            End If
        End Set
    End Property

End Class
