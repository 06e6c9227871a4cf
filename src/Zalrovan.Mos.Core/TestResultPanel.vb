' Shows a data set's test-result history in a grid, with pass/fail images, sortable headers and a
' delete button on each row. Assigning DataSource binds the Test and TestResult tables through
' binding sources. Mouse and Enter-key handlers turn a click or keypress into either a
' SelectedResultRow event, which carries the row's TestResultId, or a confirmed delete. A delete
' removes the result and its detail rows, accepts the changes and saves the data set, retrying on
' I/O failure while the user chooses Retry.
Imports System.ComponentModel
Imports System.IO
Imports Zalrovan.Mos.Core.FileUtility

Public Class TestResultPanel

#Region "Private member"
    ''' <summary>
    ''' DataSource
    ''' </summary>
    Private _dataSource As MosDataSet

    ''' <summary>
    ''' Columns
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum Columns
        ''' <summary>
        ''' Names must equal the grid columns' Name values, because CellFormatting and CellPainting
        ''' compare against ToString. The ordinal of DeleteButtonColumn (6) is compared with a
        ''' hit-tested column index in MouseClick, so member order has to follow the grid's column
        ''' order.
        ''' </summary>
        IsSuccessColumn
        TestDateColumn
        PointColumn
        RequiredTimeColumn
        TestNameColumn
        IsSuccessValueColumn
        DeleteButtonColumn
    End Enum

#End Region

#Region "Public Property"

    ''' <summary>
    ''' 表示するデータソース
    ''' </summary>
    Public Property DataSource() As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(ByVal value As MosDataSet)
            ' The field is stored before binding because BindDataSource reads the DataSource
            ' property rather than its argument.
            _dataSource = value
            BindDataSource(value)

        End Set
    End Property

    ''' <summary>
    ''' 選択した行
    ''' </summary>
    Public ReadOnly Property SelectedTestResult As MosDataSet.TestResultRow
        Get
            ' 未選択？
            If ResultDataGridView.SelectedRows Is Nothing OrElse ResultDataGridView.SelectedRows.Count <= 0 Then
                ' Callers get Nothing when no row is selected.
                Return Nothing
            End If

            ' Objectが取得できなければnull
            Dim selectedRow As DataGridViewRow = ResultDataGridView.SelectedRows.Item(0)
            ' Only the first selected row is used; its bound item is a DataRowView over the
            ' TestResult table, so the cast holds only while the grid is bound through
            ' TestResultBindingSource.
            Dim dataView As DataRowView = CType(selectedRow.DataBoundItem, DataRowView)
            Return CType(dataView.Row, MosDataSet.TestResultRow)

        End Get
    End Property

#End Region

#Region "Private Property"

    ''' <summary>
    ''' 〇画像
    ''' </summary>
    Private ReadOnly Property ValidImage() As Image
        Get
            ' The resource image is fetched on first use and then reused for every formatted cell.
            If _validImage Is Nothing Then
                _validImage = My.Resources.Valid
            End If
            Return _validImage
        End Get
    End Property
    Private _validImage As Image

    ''' <summary>
    ''' ×画像
    ''' </summary>
    Private ReadOnly Property InValidImage() As Image
        Get
            If _inValidImage Is Nothing Then
                _inValidImage = My.Resources.Invalid
            End If
            Return _inValidImage
        End Get
    End Property
    Private _inValidImage As Image

#End Region

#Region "Constructor"
    ''' <summary>
    ''' .ctor
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.InitializeControls()

    End Sub

    ''' <summary>
    ''' コントロールの初期化を行う
    ''' </summary>
    Private Sub InitializeControls()

        ' The test-name combo column stores TestId and shows the Test table's Name, which links
        ' each result row to its test.
        Me.TestNameColumn.ValueMember = "TestId"
        Me.TestNameColumn.DisplayMember = "Name"

        ' 成績DGV
        With Me.ResultDataGridView

            ' Colors
            .ColumnHeadersDefaultCellStyle.BackColor = AssemblyUtility.GetBaseSubColor()
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = AssemblyUtility.GetBaseSubColorForWhiteLight()
            ' Behavior
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' 削除ボタン列のセルテンプレート
            Me.DeleteButtonColumn.CellTemplate = New ButtonCell

            ' Header alignment
            For Each column As DataGridViewColumn In .Columns

                ' The delete column keeps its header layout unchanged.
                If column.Equals(Me.DeleteButtonColumn) Then
                    Continue For
                End If

                With column.HeaderCell
                    If column.Equals(Me.TestNameColumn) Then
                        .Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                    End If
                    ' Every other header gets 17 extra pixels of left padding; for example, a left
                    ' padding of 0 becomes 17, leaving room for a sort glyph.
                    .Style.Padding = New Padding(.Style.Padding.Left + 17, .Style.Padding.Top, .Style.Padding.Right, .Style.Padding.Bottom)	' ソートグリフを表示した際の設定

                End With

            Next

        End With

    End Sub

#End Region

#Region "Private Method"

    ''' <summary>
    ''' 結果履歴DGVにDataSourceをバインドする
    ''' </summary>
    Private Sub BindDataSource(ByVal source As MosDataSet)
        ' DataSource が設定されている？
        If source Is Nothing Then
            ' A Nothing source leaves any earlier bindings in place.
            Return
        End If

        ' ResultDataGridの初期表示より、DataSorceをバインドする
        With ResultDataGridView
            ' Columns are defined in the designer, so auto-generation is turned off to avoid
            ' duplicates.
            .AutoGenerateColumns = False
        End With

        TestBindingSource.DataSource = DataSource.Test
        ' Results are ordered by ascending TestResultId.
        TestResultBindingSource.DataSource = DataSource.TestResult

        ' テスト履歴を時系列に表示する
        TestResultBindingSource.Sort = "TestResultId ASC"

    End Sub

    ''' <summary>
    ''' 行が選択された場合
    ''' </summary>
    Private Sub ResultDataGridView_RowSelected(ByVal sender As Object)

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        ' 選択がない場合は中止
        If dgv.SelectedRows.Count = 0 Then
            Return
        End If

        ' Objectが取得できなければnull
        Dim selectedRow As DataGridViewRow = dgv.SelectedRows.Item(0)
        Dim dataView As DataRowView = CType(selectedRow.DataBoundItem, DataRowView)
        Dim testResultRow As MosDataSet.TestResultRow = CType(dataView.Row, MosDataSet.TestResultRow)
        ' Only the ID is passed; handlers look up the row themselves.
        RaiseEvent SelectedResultRow(Me, New SelectedResultRowEventArgs(testResultRow.TestResultId))

    End Sub

    ''' <summary>
    ''' 選択された行の削除ボタンクリック
    ''' </summary>
    Private Sub ResultDataGridView_DeleteButtonClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' 削除していいか再度確認する
        If Not MessageBox.Show("選択されている成績データを削除します。よろしいですか。",
                          My.Application.Info.Title, MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.OK Then
            ' 先に進まない
            Return
        End If

        ' 押された位置を取得する
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        ' The hit test is taken before the loop and reused on each retry.
        Dim hti As DataGridView.HitTestInfo = dgv.HitTest(e.X, e.Y)

        Dim isDeleted As Boolean = False
        While True
            Try
                ' Low space or an unready drive is raised as an IOException so that it reaches the
                ' same Retry/Cancel prompt as a real I/O error.
                If Not FileUtility.HasEnoughSpaceAndReady(ResultDataPath) Then
                    Throw New IOException("空き容量が不足しているか、ドライブ未準備、または読み取り専用状態。")
                End If

                ' クリックされた位置を判定する
                If Not isDeleted AndAlso hti.Type = DataGridViewHitTestType.Cell AndAlso Not SelectedTestResult Is Nothing Then
                    ' 選択された行のレコードを取得し削除フラグを立てる
                    For Each testResultDetailRow As MosDataSet.TestResultDetailRow In SelectedTestResult.GetTestResultDetailRows
                        ' Detail rows are marked first so that none is left pointing at a removed
                        ' result.
                        testResultDetailRow.Delete()
                    Next

                    SelectedTestResult.Delete()
                    isDeleted = True
                End If

                ' リソースデータファイルの書き込み処理
                _dataSource.AcceptChanges()
                ' AcceptChanges comes first, so deleted rows leave the tables before the save. The
                ' loop repeats until the save reports success or the user cancels.
                If DataSetUtility.SaveResultDataSet(_dataSource) Then
                    ' 成功したら抜ける
                    Exit While
                End If
            Catch ioExc As IOException
                Dim message As String = String.Format(My.Resources.MessageNotEnoughSpaceOrNotReadyRetry, FileUtility.ResultDataPath)
                Dim caption As String = AssemblyUtility.GetApplicationName()

                ' Retry goes round the loop again; Cancel leaves with the in-memory deletion
                ' already accepted.
                If MessageBox.Show(message, caption, _
                                                    MessageBoxButtons.RetryCancel, _
                                                    MessageBoxIcon.Exclamation, _
                                                    MessageBoxDefaultButton.Button1, _
                                                    MessageBoxOptions.DefaultDesktopOnly) = Windows.Forms.DialogResult.Retry Then
                    ' リトライの場合は続ける
                Else
                    ' リトライでない場合は抜ける
                    Exit While
                End If
            Catch e1 As Exception
                ' 上記エラー以外は上に投げる
                Throw e1
            End Try

        End While

    End Sub

#End Region

#Region "DataGridView event"

    ''' <summary>
    ''' 特殊なセルのフォーマット
    ''' </summary>
    Private Sub ResultDataGridView_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles ResultDataGridView.CellFormatting
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim columnName As String = dgv.Columns.Item(e.ColumnIndex).Name

        Select Case columnName
            ' The visible result column shows the Valid or Invalid image, chosen from the Boolean
            ' in the IsSuccessValueColumn cell of the same row.
            Case Columns.IsSuccessColumn.ToString
                ' 結果に応じて○×に置き換える
                Dim isSuccess As Boolean = CType(dgv.Item(Columns.IsSuccessValueColumn.ToString, e.RowIndex).Value, Boolean)
                If isSuccess Then
                    e.Value = ValidImage
                    e.FormattingApplied = True
                Else
                    e.Value = InValidImage
                    e.FormattingApplied = True
                End If

            Case Columns.DeleteButtonColumn.ToString

            Case Else

                ' 処理しない


        End Select

    End Sub

    ''' <summary>
    ''' セル書式と内容を描画可能な直前に発生するイベント
    ''' </summary>
    ''' <param name="sender">DataGridView</param>
    ''' <param name="e">DataGridViewCellPaintingEventArgs</param>
    ''' <remarks></remarks>
    Private Sub ResultDataGridView_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs) Handles ResultDataGridView.CellPainting
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim columnName As String = dgv.Columns.Item(e.ColumnIndex).Name

        Select Case columnName
            Case Columns.DeleteButtonColumn.ToString

                ' e.Handled stays False, so the grid still paints the cell afterward, and
                ' ButtonCell.Paint draws its themed button over this one.
                e.PaintBackground(e.CellBounds, False)

                Dim boundsRange As Rectangle = New Rectangle(e.CellBounds.Location, e.CellBounds.Size)

                ControlPaint.DrawButton(e.Graphics, e.CellBounds, ButtonState.Normal)

            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' キーが押されている場合
    ''' </summary>
    Private Sub ResultDataGridView_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ResultDataGridView.KeyDown
        ' エンターキーが押された時
        If e.KeyCode = Keys.Enter Then
            ' Enter raises the same selection event as a left click on a non-delete cell.
            ResultDataGridView_RowSelected(sender)
        End If
    End Sub

    ''' <summary>
    ''' クリックされた場合
    ''' </summary>
    Private Sub ResultDataGridView_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ResultDataGridView.MouseClick

        ' 左クリック以外は弾く
        If Not e.Button = MouseButtons.Left Then Return

        ' クリックされた位置を判定する
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        ' Clicks on headers or empty space are not cells and are ignored.
        Dim hti As DataGridView.HitTestInfo = dgv.HitTest(e.X, e.Y)
        If hti.Type = DataGridViewHitTestType.Cell Then
            Select Case hti.ColumnIndex
                ' The column index is compared with the enum's ordinal, 6.
                Case Columns.DeleteButtonColumn
                    ResultDataGridView_DeleteButtonClick(sender, e)
                Case Else
                    ResultDataGridView_RowSelected(sender)
            End Select
        End If

    End Sub

#End Region

#Region "Event"

    ''' <summary>
    ''' 行が選択されたら発生
    ''' </summary>
    Public Event SelectedResultRow(ByVal sender As Object, ByVal e As SelectedResultRowEventArgs)

    ''' <summary>
    ''' SelectedResultRowイベントの引数
    ''' </summary>
    Public Class SelectedResultRowEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' TestResultId
        ''' </summary>
        Private ReadOnly _testResultId As Integer
        ''' <summary>
        ''' Set once in the constructor, so the value cannot change after the event is raised.
        ''' </summary>
        Public ReadOnly Property TestResultId() As Integer
            Get
                Return _testResultId
            End Get
        End Property

        ''' <summary>
        ''' .ctor
        ''' </summary>
        Public Sub New(ByVal testResultId As Integer)
            _testResultId = testResultId
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' 独自ボタン描画クラス
    ''' </summary>
    Private Class ButtonCell
        Inherits DataGridViewTextBoxCell

        Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, elementState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
            ' The base text-box painting goes first, so the background and borders sit under the
            ' button.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)

            ' ボタンを独自描画する
            Dim cellLocation As Point = New Point(cellBounds.Location.X + 5, cellBounds.Location.Y)
            ' The button starts 13 pixels from the left and 8 from the top. For a 100x40 cell at
            ' (0,0) it is placed at (13,8).
            cellLocation.Offset(8, 8)
            ' Continuing that example, the size is 100-21=79 by 40-16=24. That leaves 8 pixels on
            ' the right, top and bottom.
            Dim buttonSize As Size = New Size(cellBounds.Size.Width - 16 - 5, cellBounds.Size.Height - 16)
            Dim cellBoundsRect As Rectangle = New Rectangle(cellLocation, buttonSize)
            ' The font is created and disposed on each paint.
            Using buttonFont As New Font("Meiryo UI", 10)
                ButtonRenderer.DrawButton(graphics, cellBoundsRect, "削除", buttonFont, False, Windows.Forms.VisualStyles.PushButtonState.Normal)
            End Using

        End Sub

    End Class

    Private Sub ResultDataGridView_Sorted(sender As Object, e As EventArgs) Handles ResultDataGridView.Sorted
        ' ソートを行った場合、全列のソートグリフを非表示に戻す
        For Each column As DataGridViewColumn In ResultDataGridView.Columns

            ' Every sort clears all glyphs, so headers never keep a direction arrow even though
            ' padding is reserved for one.
            column.HeaderCell.SortGlyphDirection = SortOrder.None

        Next
    End Sub
End Class
