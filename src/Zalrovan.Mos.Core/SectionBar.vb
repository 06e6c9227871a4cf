' A row control that shows one genre's score. It keeps the test and genre rows it stands for and
' copies the genre's number and name into two labels. Value, MaxValue and ValidPoint have no
' fields of their own and pass straight through to the inner ResultPointBar. A click on its study
' button raises StudyButton_Clicked with the current test and genre rows, so a container can tell
' which bar was clicked. Assigning Genre is what fills the labels, so it needs a non-null row.
Imports System.ComponentModel
Public Class SectionBar

#Region " Properties "

  Private _test As MosDataSet.TestRow
  Private _genre As MosDataSet.GenreRow
  Private _skillNumber As Integer
  Private _skillName As String

#End Region


#Region " Event "

  Private Sub StudyButton_Click(sender As Object, e As EventArgs) Handles StudyButton.Click
    ' The event args take Test and Genre as they are at click time; if neither was assigned, both
    ' arrive as Nothing.
    RaiseEvent StudyButton_Clicked(Me, New StudyButtonClickEventArgs(Me.Test, Me.Genre))
  End Sub

  Public Event StudyButton_Clicked(sender As Object, e As StudyButtonClickEventArgs)
  Public Class StudyButtonClickEventArgs
    Inherits EventArgs
    Private ReadOnly _test As MosDataSet.TestRow
    Private ReadOnly _genre As MosDataSet.GenreRow

    Public Sub New(test As MosDataSet.TestRow, genre As MosDataSet.GenreRow)
      MyBase.New
      _test = test
      _genre = genre
    End Sub

    Public ReadOnly Property Test As MosDataSet.TestRow
      Get
        Return _test
      End Get
    End Property
    Public ReadOnly Property Genre As MosDataSet.GenreRow
      Get
        Return _genre
      End Get
    End Property
  End Class

#End Region


#Region " Bind Data "
  Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    Me.InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。

  End Sub

  Public Property Test As MosDataSet.TestRow
    Get
      Return _test
    End Get
    Set(value As MosDataSet.TestRow)
      _test = value
    End Set
  End Property

  Public Property Genre As MosDataSet.GenreRow
    Get
      Return _genre
    End Get
    Set(value As MosDataSet.GenreRow)
      _genre = value
      ' The row is dereferenced here, so assigning Nothing throws after _genre has already been
      ' stored.
      Me.SkillNumber = value.Number
      Me.SkillName = value.Name
    End Set
  End Property

  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DefaultValue(1)>
  Public Property SkillNumber As Integer
    Get
      Return _skillNumber
    End Get
    Set(value As Integer)
      ' An equal value skips the label update. Because _skillNumber starts at 0, setting 0 on a
      ' new bar leaves the label showing its designer text.
      If _skillNumber = value Then Exit Property
      _skillNumber = value
      Me.SkillNumberLabel.Text = value.ToString
    End Set
  End Property

  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DefaultValue("")>
  Public Property SkillName As String
    Get
      Return _skillName
    End Get
    Set(value As String)
      ' VB string equality treats Nothing and "" as equal, so setting "" on a new bar also leaves
      ' the label untouched.
      If _skillName = value Then Exit Property
      _skillName = value
      Me.SkillNameLabel.Text = value
    End Set
  End Property

  <Browsable(True)>
  <EditorBrowsable(EditorBrowsableState.Always)>
  <DefaultValue(100)>
  Public Property Value As Integer
    Get
      ' No backing field exists; ResultPointBar holds the value and applies any range handling of
      ' its own.
      Return Me.ResultPointBar.Value
    End Get
    Set(value As Integer)
      Me.ResultPointBar.Value = value
    End Set
  End Property

  Public Property MaxValue As Integer
    Get
      Return Me.ResultPointBar.MaxValue
    End Get
    Set(value As Integer)
      Me.ResultPointBar.MaxValue = value
    End Set
  End Property

  Public Property ValidPoint As Integer
    Get
      Return Me.ResultPointBar.ValidPoint
    End Get
    Set(value As Integer)
      Me.ResultPointBar.ValidPoint = value
    End Set
  End Property

#End Region

End Class
