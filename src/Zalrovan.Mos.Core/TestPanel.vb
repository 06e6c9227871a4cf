Imports Zalrovan.Mos.Core.PartSettings

''' <summary>
''' メニューのテスト一覧です。テストごとにタイル (PreviewButton) を並べ、そのメニューから練習モード
''' または本番モードでテストを開始します。SettingUtility.TestParts があればパートごとに見出しを付けて
''' 並べ、タイルの大きさは SettingUtility.ThumbnailNumberMode に従います。
''' </summary>
Public Class TestPanel

#Region "Private member"
    ''' <summary>
    ''' The field stays Nothing until DataSource is set, and the panel shows no tiles until then.
    ''' </summary>
    Private _dataSource As MosDataSet = Nothing
#End Region

#Region "Constructor"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
#End Region

#Region "Public Property"
    ''' <summary>
    ''' データソース。設定するとテスト一覧を作り直します。
    ''' </summary>
    Public Property DataSource() As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            _dataSource = value
            ' Every assignment, even of the same data set, clears the panel and rebuilds every
            ' tile.
            Me.BindDataSource()
        End Set
    End Property
#End Region

#Region "Bind Data"
    ''' <summary>
    ''' テストのタイルを並べます。パートの設定がないときは、すべてのテストを Sort の順に並べます。
    ''' </summary>
    Private Sub BindDataSource()
        Me.TestListFlowLayoutPanel.Controls.Clear()
        ' Because the panel is cleared first, setting Nothing leaves it empty.
        If Me.DataSource Is Nothing Then Exit Sub

        ' An empty filter selects every test, ordered by Sort.
        Dim tests As MosDataSet.TestRow() = DirectCast(Me.DataSource.Test.Select("", "Sort ASC"), MosDataSet.TestRow())
        Dim parts As List(Of TestPart) = SettingUtility.Instance.TestParts
        ' Without a part setting, every test is shown by Sort. With parts, tests follow the part
        ' lists, tests not listed are not shown, and IDs that cannot be found are skipped.
        If parts Is Nothing Then
            For Each testRow As MosDataSet.TestRow In tests
                Me.TestListFlowLayoutPanel.Controls.Add(Me.NewTestButton(testRow))
            Next
            Exit Sub
        End If

        For Each part As TestPart In parts
            Dim caption As New Label With {.Text = part.Caption, .AutoSize = True}
            Me.TestListFlowLayoutPanel.Controls.Add(caption)
            ' The flow break after the caption puts the part's tiles on the next line.
            Me.TestListFlowLayoutPanel.SetFlowBreak(caption, True)
            For Each test As PartSettings.Test In part.Tests
                Dim testRow As MosDataSet.TestRow = Me.DataSource.Test.FindByTestId(test.Id)
                If testRow IsNot Nothing Then
                    Me.TestListFlowLayoutPanel.Controls.Add(Me.NewTestButton(testRow))
                End If
            Next
            If 0 < Me.TestListFlowLayoutPanel.Controls.Count Then
                ' A break after the last control ends the part's row so the next caption starts a
                ' new line. If none of the part's tests was found, that last control is the
                ' caption itself.
                Me.TestListFlowLayoutPanel.SetFlowBreak(Me.TestListFlowLayoutPanel.Controls.Item(Me.TestListFlowLayoutPanel.Controls.Count - 1), True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' テストのタイルを作ります。メニューの項目で練習モードまたは本番モードを選びます。
    ''' </summary>
    Private Function NewTestButton(testRow As MosDataSet.TestRow) As PreviewButton
        Dim button As New PreviewButton With {
            .Text = testRow.Name,
            .MouseOverBackColor = AssemblyUtility.GetBaseSubColor(),
            .Cursor = Cursors.Hand}
        ' Large mode gives 240 by 200 tiles, and any other mode gives 160 by 140.
        If SettingUtility.Instance.ThumbnailNumberMode = SettingUtility.ThumbnailNumberModes.Large Then
            button.Size = New Size(240, 200)
        Else
            button.Size = New Size(160, 140)
        End If

        Dim menu As New ContextMenuStrip()
        ' Each lambda captures its own testRow, so every tile's menu starts its own test.
        menu.Items.Add("練習モードで開始", Nothing, Sub(sender, e) Me.OnTestSelected(TestMode.Practice, testRow))
        menu.Items.Add("本番モードで開始", Nothing, Sub(sender, e) Me.OnTestSelected(TestMode.Real, testRow))
        button.ContextMenuStrip = menu
        Return button
    End Function

    Private Sub OnTestSelected(testMode As TestMode, testRow As MosDataSet.TestRow)
        ' Each selection builds a new TestContent bound to the current data source.
        RaiseEvent TestSelected(Me, New TestSelectedEventArgs(New TestContent(testMode, testRow, Me.DataSource)))
    End Sub
#End Region

#Region "Event"
    ''' <summary>
    ''' テストの開始が選ばれたときに発生します。
    ''' </summary>
    Public Event TestSelected(sender As Object, e As TestSelectedEventArgs)

    ''' <summary>
    ''' 開始するテストの内容です。
    ''' </summary>
    Public Class TestSelectedEventArgs
        Inherits EventArgs

        Public Sub New(testContent As TestContent)
            Me.TestContent = testContent
        End Sub

        Public ReadOnly Property TestContent As TestContent
    End Class
#End Region

End Class
