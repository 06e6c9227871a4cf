' Builds one SectionBar per genre and fills each with the number of that genre's questions a test
' result answered correctly. Assigning DataSource or TestResultId rebuilds and rebinds the bars
' once both are present, meaning a data set and a non-zero id. The two can therefore be set in
' either order. Bars are stored in _bars by GenreId, and BindDataSource finds them by that same
' key. A study click on any bar is raised again as the panel's own StudyButton_Clicked event,
' carrying the same test and genre rows.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Public Class SectionPanel

#Region " Properties "
  ''' <summary>
  ''' Nothing for an Integer is 0, and the DataSource setter reads 0 as no result chosen.
  ''' </summary>
  Private _testResultId As Integer = Nothing
  Private _dataSource As MosDataSet = Nothing
  ''' <summary>
  ''' Stays Nothing until the first setup, and goes back to Nothing when a rebuild finds no data set
  ''' or no result row.
  ''' </summary>
  Private _bars As Dictionary(Of Integer, SectionBar)
#End Region

#Region " Properties "
  Private ReadOnly Property BarsAreaHeight As Integer
    Get
      Return 500
    End Get
  End Property
  Private ReadOnly Property BarsAreaLocation As Point
    Get
      ' A Static local is created on first access and then reused; the bars start at (1, 53).
      Static areaLocation As New Point(1, 53)
      Return areaLocation
    End Get
  End Property

  Private ReadOnly Property Genres() As MosDataSet.GenreRow()
    Get
      ' An empty filter selects every row, so the bars run top to bottom in ascending Number
      ' order.
      Return DirectCast(Me.DataSource.Genre.Select("", "Number ASC"), MosDataSet.GenreRow())
    End Get
  End Property

  Private ReadOnly Property TestResult As MosDataSet.TestResultRow
    Get
      ' Returns Nothing when no row has this id; SetupSectionBars and BindDataSource stop early on
      ' that.
      Return Me.DataSource.TestResult.FindByTestResultId(Me.TestResultId)
    End Get
  End Property
#End Region

#Region " Bind Data "
  Public Sub New()

    ' この呼び出しは、Windows フォーム デザイナで必要です。
    Me.InitializeComponent()

    ' InitializeComponent() 呼び出しの後で初期化を追加します。

  End Sub

  Public Property TestResultId() As Integer
    Get
      Return _testResultId
    End Get
    Set(value As Integer)
      ' The id is stored before the check, so a later DataSource assignment can use it.
      _testResultId = value
      If Me.DataSource IsNot Nothing Then
        Me.SetupSectionBars(_dataSource)
        Me.BindDataSource(_dataSource, Me.TestResultId)
      End If
    End Set
  End Property

  Public Property DataSource() As MosDataSet
    Get
      Return Me._dataSource
    End Get
    Set(value As MosDataSet)
      Me._dataSource = value
      If Me.TestResultId <> 0 Then
        Me.SetupSectionBars(_dataSource)
        Me.BindDataSource(_dataSource, Me.TestResultId)
      End If
    End Set
  End Property

  Private Sub SetupSectionBars(dataSource As MosDataSet)

    ' Old bars are unhooked, removed and disposed before rebuilding, so repeated assignments
    ' neither stack controls nor leave handlers attached.
    If _bars IsNot Nothing Then
      For Each oldBar As SectionBar In _bars.Values
        RemoveHandler oldBar.StudyButton_Clicked, AddressOf StudyButton_Click
        Me.Controls.Remove(oldBar)
        oldBar.Dispose()
      Next
      _bars = Nothing
    End If

    If dataSource Is Nothing Then Exit Sub
    If Me.TestResult Is Nothing Then Exit Sub

    _bars = New Dictionary(Of Integer, SectionBar)

    Dim genres = Me.Genres '大項目

    ' Divides the 500-pixel area evenly. For example, 4 genres give 125 each, and 3 give 166.67,
    ' which CInt rounds to 167. With no genres the divisor is 0.0, and CInt of the resulting
    ' infinity throws.
    Dim barHeight As Integer = CInt(Me.BarsAreaHeight / CDbl(genres.Count))

    ' Point is a structure, so this is a separate copy that is moved down by barHeight for each
    ' bar. The bar's own height is not changed.
    Dim beginLocation = New Point(Me.BarsAreaLocation.X, Me.BarsAreaLocation.Y)

    For Each _genre In genres
      Dim _bar As SectionBar = NewSectionBar(Me.TestResult.TestRow, _genre, beginLocation)
      AddHandler _bar.StudyButton_Clicked, AddressOf StudyButton_Click
      _bars.Add(_genre.GenreId, _bar)
      Me.Controls.Add(_bar)
      ' Puts each new bar above the controls already on the panel.
      _bar.BringToFront()
      beginLocation.Y += barHeight
    Next
  End Sub

  Private Function NewSectionBar(test As MosDataSet.TestRow, genre As MosDataSet.GenreRow, location As Point) As SectionBar
    Dim bar As New SectionBar
    bar.Test = test
    ' Assigning Genre fills the bar's number and name labels.
    bar.Genre = genre
    bar.Location = location
    Return bar
  End Function

  Private Sub BindDataSource(dataSource As MosDataSet, testResultId As Integer)
    ' The row is looked up through Me.DataSource and Me.TestResultId, not through the parameters.
    Dim testResult As MosDataSet.TestResultRow = Me.TestResult
    If testResult Is Nothing Then Exit Sub
    Dim test As MosDataSet.TestRow = testResult.TestRow

    ' Maps each question to whether all of its attempts succeeded. For example, details Q1
    ' success, Q1 fail and Q2 success give Q1 False and Q2 True, and each question counts once.
    Dim uniqueQuestions As New Dictionary(Of MosDataSet.QuestionRow, Boolean)
    For Each resultDetail As MosDataSet.TestResultDetailRow In testResult.GetTestResultDetailRows
      If resultDetail.QuestionRow Is Nothing Then Continue For
      Dim question As MosDataSet.QuestionRow = resultDetail.QuestionRow
      If Not uniqueQuestions.ContainsKey(question) Then
        uniqueQuestions.Add(question, True)
      End If
      If Not resultDetail.IsSuccess Then
        uniqueQuestions.Item(question) = False
      End If
    Next

    'ジャンルごとの問題数
    Dim questionByGenre As New Dictionary(Of Integer, Integer)
    'ジャンルごとに成功ポイントを加算
    Dim pointByGenre As New Dictionary(Of Integer, Integer)

    For Each item In uniqueQuestions
      With item.Key
        ' Questions with no genre are left out of every count.
        If .GenreRow Is Nothing Then Continue For
        With .GenreRow
          If Not questionByGenre.ContainsKey(.GenreId) Then
            questionByGenre.Add(.GenreId, 0)
          End If
          If Not pointByGenre.ContainsKey(.GenreId) Then
            pointByGenre.Add(.GenreId, 0)
          End If
          '成功ポイントを加算
          If item.Value = True Then
            ' With Q1 False and Q2 True in the same genre, points become 1 and questions 2, so the
            ' bar shows 1 of 2.
            pointByGenre(.GenreId) += 1
          End If
          questionByGenre(.GenreId) += 1
        End With
      End With
    Next

    '取得したデータでセクションバーを更新
    For Each genre In Me.Genres
      Dim genreId As Integer = genre.GenreId
      ' Both setters run SetupSectionBars before this, so _bars holds a bar for every GenreId in
      ' Genres. A genre with no counted questions shows 0 of 0.
      If pointByGenre.ContainsKey(genreId) Then
        Me._bars(genreId).Value = pointByGenre.Item(genreId)
        Me._bars(genreId).MaxValue = questionByGenre.Item(genreId)
        Me._bars(genreId).ValidPoint = 0
      Else
        Me._bars(genreId).Value = 0
        Me._bars(genreId).MaxValue = 0
        Me._bars(genreId).ValidPoint = 0
      End If
    Next

  End Sub


#End Region

#Region "Events"

  Private Sub StudyButton_Click(sender As Object, e As SectionBar.StudyButtonClickEventArgs)
    ' Wraps the data in the panel's own args type so listeners depend only on SectionPanel.
    RaiseEvent StudyButton_Clicked(Me, New StudyButtonClickEventArgs(e.Test, e.Genre))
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
        Return Me._test
      End Get
    End Property
    Public ReadOnly Property Genre As MosDataSet.GenreRow
      Get
        Return Me._genre
      End Get
    End Property
  End Class

#End Region

End Class
