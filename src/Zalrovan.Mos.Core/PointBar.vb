Imports System.ComponentModel
''' <summary>
''' Bar whose width shows a score: Value out of MaxValue, drawn over at most MaxWidth pixels. A
''' value that reaches ValidPoint is drawn in the passing colour.
''' </summary>
Public Class PointBar

#Region " Properties "

  Private _maxValue As Integer = 1000
  Private _maxWidth As Integer = 650
  Private _validPoint As Integer = 700
  Private _value As Integer = 0

  ''' <summary>
  ''' 合格の点に達したときの色
  ''' </summary>
  Private ReadOnly Property ValidColor As Color
    Get
      Return Color.FromArgb(0, 153, 68)
    End Get
  End Property

  ''' <summary>
  ''' 合格の点に達していないときの色
  ''' </summary>
  Private ReadOnly Property InValidColor As Color
    Get
      Return Color.FromArgb(230, 0, 18)
    End Get
  End Property

#End Region

#Region " Bind Data "
  Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    Me.InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。

  End Sub

  ''' <summary>
  ''' 満点。0 のときは幅 0 で描きます。
  ''' </summary>
  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DefaultValue(1000)>
  Public Property MaxValue As Integer
    Get
      Return _maxValue
    End Get
    Set(value As Integer)
      _maxValue = value
      Me.ApplyValue()
    End Set
  End Property

  ''' <summary>
  ''' 満点のときのバーの幅 (ピクセル)
  ''' </summary>
  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DefaultValue(650)>
  Public Property MaxWidth As Integer
    Get
      Return _maxWidth
    End Get
    Set(value As Integer)
      _maxWidth = value
      Me.ApplyValue()
    End Set
  End Property

  ''' <summary>
  ''' 合格点
  ''' </summary>
  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DefaultValue(700)>
  Public Property ValidPoint As Integer
    Get
      Return _validPoint
    End Get
    Set(value As Integer)
      _validPoint = value
      Me.ApplyValue()
    End Set
  End Property

  ''' <summary>
  ''' 得点。データバインドされます。
  ''' </summary>
  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DefaultValue(0)>
  Public Property Value As Integer
    Get
      Return _value
    End Get
    Set(value As Integer)
      _value = value
      Me.ApplyValue()
    End Set
  End Property

  ''' <summary>
  ''' The width is MaxWidth scaled by Value / MaxValue and rounded: 50 of 1000 over 650 pixels
  ''' gives 32.
  ''' </summary>
  Private Sub ApplyValue()
    Dim barWidth As Integer = 0
    If 0 < Me.MaxValue Then
      barWidth = CInt(Me.MaxWidth * Me.Value / Me.MaxValue)
    End If
    Me.Width = barWidth
    Me.Invalidate()
  End Sub

#End Region

#Region "Events"

  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    MyBase.OnPaint(e)
    Dim barColor As Color = If(Me.ValidPoint <= Me.Value, Me.ValidColor, Me.InValidColor)
    Using brush As New SolidBrush(barColor)
      e.Graphics.FillRectangle(brush, Me.ClientRectangle)
    End Using
  End Sub

#End Region

End Class
