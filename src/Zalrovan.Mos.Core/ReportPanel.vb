' A user control that shows one test result: the score as a label and a point bar, a pass/fail
' picture and message, and a grid of per-question results. Setting DataSource and TestResultId
' makes BindDataSource filter the TestResult table by that id. It also flattens the matching
' detail rows into a panel dataset: a header row each time the question group changes, and one row
' per run of details for the same question. CellFormatting styles header rows and question rows
' differently and pads the target-name cell so it lines up with the contents. Selection decides
' whether the question buttons are enabled, and every button click raises an event for the host
' with the result id or the selected detail row.
Imports System.ComponentModel
Imports System.Reflection

Public Class ReportPanel

    ''' <summary>
    ''' Raised by the retry, movie and answer buttons. The event args carry the MosDataSet detail
    ''' row behind the selected grid row, which is Nothing when that row cannot be resolved.
    ''' </summary>
    Public Event QuestionButtonClicked As QuestionButtonClickedEventHandler
    '印刷ボタンクリック判定
    Public Event PrintButtonClicked As PrintButtonClickedEventHandler
    Public Event ConfirmButtonClicked As ConfirmButtonClickedEventHandler

    Public Delegate Sub ConfirmButtonClickedEventHandler(ByVal sender As Object, ByVal e As ConfirmButtonClickedEventArgs)
    Public Delegate Sub PrintButtonClickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub QuestionButtonClickedEventHandler(ByVal sender As Object, ByVal e As QuestionButtonClickEventArgs)

    ''' <summary>
    ''' Member names are matched through ToString against the grid columns' Name values. Each member
    ''' must match a column name exactly; otherwise the Select Case branches in CellFormatting
    ''' silently match nothing.
    ''' </summary>
    Private Enum Columns
        IsSuccessColumn

        '問題NO列
        QuestionIndexColumn
        '指定名・区分列
        TargetNameColumn
        '設定・条件列
        QuestionTextColumn
        '設問文列,列名が変わっているので注意
        ContextColumn
        IsSuccessValueColumn
    End Enum

    ''' <summary>
    ''' Carries the panel's TestResultId as it was at the moment the confirm button was clicked.
    ''' </summary>
    Public Class ConfirmButtonClickedEventArgs
        Inherits EventArgs
        Private ReadOnly _testResultId As Integer
        Public Sub New(ByVal testResultId As Integer)
            _testResultId = testResultId
        End Sub

        Public ReadOnly Property TestResultId As Integer
            Get
                Return _testResultId
            End Get
        End Property
    End Class

    ''' <summary>
    ''' 結果のID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns> 
    Private _testResultId As Integer = 0
    Public Property TestResultId() As Integer
        Get
            Return Me._testResultId
        End Get
        Set(ByVal value As Integer)
            Me._testResultId = value
            ' Rebinds on every set, even to the same id; BindDataSource returns at once while no
            ' data source has been assigned, so the two properties may be set in either order.
            Me.BindDataSource(Me._dataSource, Me.TestResultId)
        End Set
    End Property
    ''' <summary>
    ''' データソース
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns> 
    Private _dataSource As MosDataSet = Nothing
    Public Property DataSource() As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            Me._dataSource = value
            If Me.DesignMode Then
                Return
            End If
            ' An id of 0 means no result has been chosen yet, so binding waits for the
            ' TestResultId setter.
            If Me.TestResultId <> 0 Then
                Me.BindDataSource(Me._dataSource, Me.TestResultId)
            End If
        End Set
    End Property

    Private ReadOnly Property Valid() As Image
        Get
            ' Static locals in an instance member live per panel instance, so each image resource
            ' is fetched once and reused for every later call and every grid cell.
            Static image As Image
            If image Is Nothing Then
                image = My.Resources.Valid
            End If
            Return image
        End Get
    End Property

    Private ReadOnly Property InValid() As Image
        Get
            Static image As Image
            If image Is Nothing Then
                image = My.Resources.Invalid
            End If
            Return image
        End Get
    End Property

    Private ReadOnly Property Valid16() As Image
        Get
            Static image As Image
            If image Is Nothing Then
                image = My.Resources.Valid16
            End If
            Return image
        End Get
    End Property

    Private ReadOnly Property InValid16() As Image
        Get
            Static image As Image
            If image Is Nothing Then
                image = My.Resources.InValid16
            End If
            Return image
        End Get
    End Property

    '選択している問題
    Private ReadOnly Property SelectedTestResultDetailRow() As MosDataSet.TestResultDetailRow
        Get
            ' Maps the selected panel row back to the MosDataSet detail row through
            ' TestResultDetailId. Every failure returns Nothing instead of throwing: no selected
            ' row, an unexpected bound item, or a header row whose null id makes the typed
            ' accessor throw.
            Try

                Dim dataRowView As DataRowView = DirectCast(Me.ResultDataGridView.SelectedRows(0).DataBoundItem, DataRowView)
                Dim row As TestResultDetailPanelDataSet.TestResultDetailRow = CType(dataRowView.Row, TestResultDetailPanelDataSet.TestResultDetailRow)

                Return Me.DataSource.TestResultDetail.FindByTestResultDetailId(row.TestResultDetailId)

            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property


    ''' <summary>
    ''' テストマネージャー
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Private WithEvents _testManager As TestManager

    ''' <summary>
    ''' Holds the grid's first displayed row index, saved when Retry is clicked, and -1 after each
    ''' rebinding.
    ''' </summary>
    Private _lastSelectionIndex As Integer = -1


    Public Sub New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()


        InitializeControls()

    End Sub

    Private Sub InitializeControls()
        ' The grid binds its columns to the fields of the list it first gets, so that list is an
        ' empty detail table rather than nothing.
        Me.TestResultDetailBindingSource.DataSource = New TestResultDetailPanelDataSet().TestResultDetail

        ' When the process has no managed entry assembly, the runtime setup that reads assembly
        ' settings and the test manager is skipped.
        If Assembly.GetEntryAssembly() Is Nothing Then
            Return
        End If

        ' ''動画解答を見る開始 （20110815）
        ViewMovieButton.Visible = Not "not supported".Equals(AssemblyUtility.GetMovieFileNameFormat())

        Me._testManager = TestManager.Instance

        Dim baseSubColor As Color = AssemblyUtility.GetBaseSubColor()

        With Me.ResultDataGridView
            .ColumnHeadersDefaultCellStyle.BackColor = baseSubColor
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = AssemblyUtility.GetBaseSubColorForWhiteLight()
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect

        End With
        With Me.ResultPointBar
            ' The bar's range and pass mark come from assembly settings, while its Value is bound
            ' to the result's Point in BindDataSource.
            .MaxValue = AssemblyUtility.GetFullPoint()
            .ValidPoint = AssemblyUtility.GetSuccessPoint()
        End With


    End Sub


    Private Sub BindDataSource(ByVal dataSource As MosDataSet, ByVal testResultId As Integer)

        If dataSource Is Nothing Then
            Return
        End If

        Me.QuestionTaskBindingSource.DataSource = dataSource.QuestionTask

        ' Select returns an array of rows, so the binding source's Current is the first match.
        ' When no row matches, Current is not a TestResultRow and the pass/fail block below is
        ' skipped.
        Me.TestResultBindingSource.DataSource = dataSource.TestResult.Select(String.Format("TestResultId = {0}", testResultId))
        ''非表示列を作り、例外エラーを回避(20110422修正)
        '後ろに削除列を作る(20111104)
        Dim newDataSource As TestResultDetailPanelDataSet = Me.ToTestResultDetailPanelDataSet(dataSource)

        Me.TestResultDetailBindingSource.DataSource = newDataSource.TestResultDetail


        With Me.ResultDataGridView
            .AutoGenerateColumns = False
            .ClearSelection()
            ' Selecting the first row raises SelectionChanged. With the conversion's output, the
            ' first row is normally a group header, so the question buttons start out disabled.
            If 0 < .Rows.Count Then
                .Rows(0).Selected = True
            End If
            Me._lastSelectionIndex = -1
            If 0 < .Rows.Count Then
                .FirstDisplayedScrollingRowIndex = 0
            End If
        End With


        ' Clearing first is needed because this method runs on every rebinding, and WinForms
        ' rejects a second binding to the same property.
        Me.ResultPointLabel.DataBindings.Clear()
        Me.ResultPointLabel.DataBindings.Add("Text", Me.TestResultBindingSource, "Point", False)
        ' The score's right end lies over the point bar's picture; under Mono the picture is drawn over it.
        ' Mono restacks the windows only when the label's index changes, and a test rebuilds them in
        ' another order, so the label goes to the back first.
        Me.ResultPointLabel.SendToBack()
        Me.ResultPointLabel.BringToFront()

        ' The same clearing rule applies here, because Value is rebound to Point on every call.
        Me.ResultPointBar.DataBindings.Clear()
        Me.ResultPointBar.DataBindings.Add("Value", Me.TestResultBindingSource, "Point", False)


        '合否
        Dim obj As Object = Me.TestResultBindingSource.Current
        ' The TypeOf test also covers an empty match, where Current is Nothing.
        If TypeOf obj Is MosDataSet.TestResultRow Then

            Dim testResult As MosDataSet.TestResultRow = DirectCast(obj, MosDataSet.TestResultRow)

            If testResult.IsSuccess Then

                Me.ResultPictureBox.Image = Me.Valid
                ResultTextLabel.Text = My.Resources.MessageValid
            Else

                Me.ResultPictureBox.Image = Me.InValid
                ResultTextLabel.Text = My.Resources.MessageInValid
            End If

            BindTwitterButton(testResult)
        End If


    End Sub

    ''' <summary>
    ''' Fills share-button data with a pass or fail template, formatted with the course name and the
    ''' result's score.
    ''' </summary>
    Private Sub BindTwitterButton(ByVal testResult As MosDataSet.TestResultRow)
        Dim twitterData As New BrowserButton.TwitterData
        twitterData.ClassName = "twitter-share-button"
        twitterData.Href = "https://twitter.com/share"
        twitterData.DataUrl = "http://shop.example/msp/mos/"
        Dim dataText As String = String.Empty
        If testResult.IsSuccess Then
            dataText = "サンプル出版のMOS模擬テスト({0})、{1}点で合格でした！ #sample_mos"
        Else
            dataText = "サンプル出版のMOS模擬テスト({0})、{1}点でした。がんばろう！ #sample_mos"
        End If
        twitterData.DataText = String.Format(dataText, AssemblyUtility.GetCourseName(), testResult.Point)

        twitterData.DataLang = "ja"

    End Sub

    ''' <summary>
    ''' Example: details sorted by Number are d1 (question 10, group 1), d2 (question 10, group 1)
    ''' and d3 (question 11, group 2). The output is a header for group 1; row 1 for question 10
    ''' with contents c1 CrLf c2 and Result equal to s1 AndAlso s2; a header for group 2; and row 2
    ''' for question 11. Details are merged only when they are adjacent after sorting.
    ''' </summary>
    Private Function ToTestResultDetailPanelDataSet(ByVal dataSource As MosDataSet) As TestResultDetailPanelDataSet
        Dim resultDataSource As New TestResultDetailPanelDataSet
        Dim results() As MosDataSet.TestResultDetailRow = DirectCast(dataSource.TestResultDetail.Select(String.Format("TestResultId = {0}", TestResultId), "Number"), MosDataSet.TestResultDetailRow())
        Dim targetDataTable As TestResultDetailPanelDataSet.TestResultDetailDataTable = resultDataSource.TestResultDetail
        Dim groupId As Integer = 0
        Dim questionId As Integer = 0
        Dim basePanelRow As TestResultDetailPanelDataSet.TestResultDetailRow = Nothing
        Dim numbSeedQuestionGroup As Integer = 0 ' 全順列の連番用の数値
        Dim numbSeed As Integer = 0 ' 全順列の連番用の数値
        For Each rowResult As MosDataSet.TestResultDetailRow In results
            ' A skipped detail leaves groupId and questionId unchanged, so the details on either
            ' side of it can still merge.
            If rowResult.QuestionRow Is Nothing Then
                '存在しない問題は無視する
                Continue For
            End If
            '同一でなかった場合に、新しいデータ行を追加
            Dim questionGroup As MosDataSet.QuestionGroupRow = rowResult.QuestionRow.QuestionGroupRow
            ' Header rows keep TestResultDetailId null. CellFormatting, SelectionChanged and
            ' SelectedTestResultDetailRow all rely on that null to tell headers apart from
            ' questions.
            If Not questionGroup.QuestionGroupId = groupId Then
                numbSeedQuestionGroup += 1 'それまでの数値からシーケンスを1加算して新しい数値を作る
                Dim newRowGroup As TestResultDetailPanelDataSet.TestResultDetailRow = targetDataTable.NewTestResultDetailRow
                newRowGroup.SetNumberNull() '画面にはこれないはずのカラム
                newRowGroup.SetResultNull() '結果
                newRowGroup.SetQuestionNumberNull() '問題のシーケンス
                newRowGroup.QuestionTargetName = questionGroup.Name '問題の種類（設定または条件）
                newRowGroup.QuestionContent = "設定または条件"
                newRowGroup.SetTestResultDetailIdNull()
                targetDataTable.AddTestResultDetailRow(newRowGroup)
                groupId = questionGroup.QuestionGroupId
            End If

            If rowResult.QuestionRow.QuestionId = questionId Then
                '同一の問題だった場合に、結果を結合する。
                basePanelRow.QuestionContent &= ControlChars.CrLf + MosDataSet.GetContentsText(rowResult.QuestionRow)

                ' A merged question counts as passed only when every one of its details passed.
                basePanelRow.Result = basePanelRow.Result AndAlso rowResult.IsSuccess
            Else
                '新しい問題だった場合に、新しい行に追加する
                numbSeed += 1 'それまでの数値からシーケンスを1加算して新しい数値を作る
                Dim newRow As TestResultDetailPanelDataSet.TestResultDetailRow = targetDataTable.NewTestResultDetailRow
                newRow.Number = numbSeed ' 何問目かのシーケンス
                newRow.Result = rowResult.IsSuccess '結果
                newRow.QuestionNumber = rowResult.QuestionRow.Number ' 問題のシーケンス
                newRow.QuestionTargetName = MosDataSet.GetTargetNameText(rowResult.QuestionRow) '問題の種類（罫線）
                newRow.QuestionContent = MosDataSet.GetContentsText(rowResult.QuestionRow) ' 問題文
                ' A merged row keeps the id of the first detail in its run, so selecting it
                ' resolves to that detail.
                newRow.TestResultDetailId = rowResult.TestResultDetailId '回答番号
                targetDataTable.AddTestResultDetailRow(newRow)
                questionId = rowResult.QuestionRow.QuestionId ' 前回の値を保存
                basePanelRow = newRow ' 前回の値を保存
            End If
        Next
        Return resultDataSource
    End Function

    '1行の高さを取得─テキストの行数を求める(20111220)
    Private Sub ResultDataGridView_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles ResultDataGridView.CellFormatting

        ' Computed once per panel instance from the grid's default font at the first formatted
        ' cell. Later changes to that font do not update it.
        Static blank As Long = 0 '    1行の高さを取得  行数計算用変数として利用
        Static groupRowImage As Image = New Bitmap(1, 1)
        Static boldFont As Font = Nothing
        Static boldBaseFont As Font = Nothing

        Dim columnName As String

        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        'コラム名取得
        columnName = dgv.Columns(e.ColumnIndex).Name

        If blank = 0 Then
            blank = GetHeight(Space(1), dgv.RowsDefaultCellStyle.Font, 100)
            '２行分取得
            Dim twoblank As Long = GetHeight(Space(1) & Environment.NewLine & Space(1), _
                                             dgv.RowsDefaultCellStyle.Font, 100)
            ' The value becomes the two-line height minus the one-line height, which removes the
            ' fixed padding. For example, 28 and 15 give a line height of 13.
            blank = blank - ((blank * 2) - twoblank)
        End If

        ' The hidden value column is DBNull only on header rows, because the conversion sets
        ' Result to null there.
        Dim isSuccessValue As Object = dgv.Item(ReportPanel.Columns.IsSuccessValueColumn.ToString, e.RowIndex).Value


        ''nullでなく、DBNullの場合(20110202)
        If isSuccessValue Is DBNull.Value Then
            '問題選択不可項目設定
            e.CellStyle.BackColor = Color.FromArgb(255, 237, 238, 240)
            ' The bold font is rebuilt only when the cell font changes, instead of creating a new
            ' Font for each formatted cell.
            If boldFont Is Nothing OrElse Not e.CellStyle.Font.Equals(boldBaseFont) Then
                boldBaseFont = e.CellStyle.Font
                boldFont = New Font(e.CellStyle.Font, FontStyle.Bold)
            End If

            'コラム名判定
            Select Case columnName
                Case ReportPanel.Columns.IsSuccessColumn.ToString
                    ' A 1x1 blank bitmap stands in for the null value, so the header row shows no
                    ' pass/fail icon.
                    e.Value = groupRowImage
                    e.FormattingApplied = True
                Case ReportPanel.Columns.TargetNameColumn.ToString
                    ''太文字(20110720)
                    e.CellStyle.Font = boldFont
                    e.FormattingApplied = True
                Case ReportPanel.Columns.ContextColumn.ToString
                    ''太文字(20110720)
                    e.CellStyle.Font = boldFont
                    e.FormattingApplied = True
            End Select

        Else

            'Trueの場合設問行(20110204)
            '1行目設問行の場合、背景色変更
            If dgv.Rows(e.RowIndex - 1).Cells(e.ColumnIndex).Style.BackColor = _
                dgv.AlternatingRowsDefaultCellStyle.BackColor Then
                dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = _
                    Color.White
            Else
                dgv.Rows(e.RowIndex).Cells(e.ColumnIndex).Style.BackColor = _
                    dgv.AlternatingRowsDefaultCellStyle.BackColor
            End If

            'コラム名判定
            Select Case columnName
                Case ReportPanel.Columns.IsSuccessColumn.ToString

                    ' The value is known not to be DBNull in this branch, so CBool gets a Boolean.
                    Dim val As Boolean = CBool(dgv.Item(ReportPanel.Columns.IsSuccessValueColumn.ToString, e.RowIndex).Value)

                    If val Then
                        e.Value = Me.Valid16
                        e.FormattingApplied = True
                    Else
                        e.Value = Me.InValid16
                        e.FormattingApplied = True
                    End If

                Case ReportPanel.Columns.TargetNameColumn.ToString
                    Dim builder As New System.Text.StringBuilder
                    ' The target-name cell is rebuilt from the question's tasks, sorted by their
                    ' number. Each name is padded with blank lines so it sits level with its
                    ' contents in the context column.
                    Dim dataRowView As DataRowView = DirectCast(dgv.Rows(e.RowIndex).DataBoundItem, DataRowView)
                    Dim panelRow As TestResultDetailPanelDataSet.TestResultDetailRow = DirectCast(dataRowView.Row, TestResultDetailPanelDataSet.TestResultDetailRow)

                    ' The lookup uses the panel row's TestResultDetailId, which is the first
                    ' detail of a merged run, so the tasks come from that detail's question.
                    Dim trdRow As MosDataSet.TestResultDetailRow = Me._dataSource.TestResultDetail.FindByTestResultDetailId(panelRow.TestResultDetailId)
                    Dim questionRow As MosDataSet.QuestionRow = trdRow.QuestionRow
                    ' タスク一覧リストを再設定
                    Dim list As New List(Of MosDataSet.QuestionTaskRow)
                    list.AddRange(questionRow.GetQuestionTaskRows())
                    list.Sort(New MosDataSet.QuestionTaskNumberCompare)
                    For Each questionTaskRow As MosDataSet.QuestionTaskRow In list '繰り返し
                        Dim targetName As String = questionTaskRow.TargetName '区分名
                        Dim contents As String = questionTaskRow.Contents '設定または条件
                        ' Line counts are measured heights divided by the single-line height, with
                        ' the remainder dropped. For example, with a line height of 13, a name 15
                        ' high counts as 1 line and contents 41 high count as 3. The loop below
                        ' then adds two empty lines after the name.
                        Dim targetNameLines As Integer = CInt(GetHeight(targetName, e.CellStyle.Font, TargetNameColumn.Width) \ blank)
                        Dim contentsLines As Integer = CInt(GetHeight(contents, e.CellStyle.Font, ContextColumn.Width) \ blank)

                        If targetNameLines = contentsLines Then '区分名と設定かテキストの高さが同じ場合
                            builder.AppendLine(targetName)
                        Else '両者が異なる場合
                            ' A name that measures zero lines is not appended, and only the
                            ' padding lines are added for it.
                            If targetNameLines <> 0 Then builder.AppendLine(targetName) '区分名が1行以上の場合
                            ' When targetNameLines is greater than contentsLines, this loop adds
                            ' nothing, and the name then takes more lines than its contents.
                            For i As Integer = targetNameLines To contentsLines - 1 '行数が異なる分の空行を追加
                                builder.AppendLine()
                            Next
                        End If

                    Next questionTaskRow

                    ''最後に改行されるので最後の改行を取ってから突っ込む
                    e.Value = StringUtility.TrimEndNewLine(builder.ToString)
                    e.FormattingApplied = True

            End Select

        End If

    End Sub
    ''' <summary>
    ''' 問題選択できた時のみ、解答ボタンを使用可
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>DataGridViewの全行クリックに失敗した時の現象はここが原因(20110209)</remarks>
    Private Sub ResultDataGridView_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ResultDataGridView.SelectionChanged

        ' Runs on every selection change, including the first row being selected during
        ' BindDataSource.
        Dim dataGridView As DataGridView = DirectCast(sender, DataGridView)

        Dim isEnabled As Boolean = False
        ''存在を確認する必要あり
        ' With no selected row there is no item, and the three question buttons are disabled.
        Dim obj As Object = If(dataGridView.SelectedRows.Count = 0, Nothing, dataGridView.SelectedRows(0).DataBoundItem)

        If Not obj Is Nothing Then

            Dim dataRowView As DataRowView = DirectCast(obj, DataRowView)

            ' Rows with no TestResultDetailId leave the three question buttons disabled.
            If Not dataRowView.Row.Item("TestResultDetailId") Is DBNull.Value Then

                isEnabled = True

            End If

        End If

        Me.ViewMovieButton.Enabled = isEnabled
        Me.RetryButton.Enabled = isEnabled
        Me.ViewAnswerButton.Enabled = isEnabled

    End Sub


    Private Function GetHeight(ByVal contents As String, ByVal font As Font, ByVal width As Integer) As Long
        ' The measurement wraps at the given width and proposes a height of 300. CellFormatting
        ' calls it with the column widths, and with 100 when measuring a single line.
        Return TextRenderer.MeasureText(contents, font, New Size(width, 300), TextFormatFlags.WordBreak).Height
    End Function
    ''エラーを隠蔽するようにのデフォルトの動作をキャンセル(20110426)
    Private Sub ResultDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles ResultDataGridView.DataError
        ' With this handler attached, the grid does not show its default data-error dialog, and
        ' Cancel stops the operation that raised the error.
        e.Cancel = True
    End Sub

    Private Sub ConfirmButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfirmButton.Click
        ' The id sent is the panel's current TestResultId property.
        RaiseEvent ConfirmButtonClicked(Me, New ConfirmButtonClickedEventArgs(Me.TestResultId))

    End Sub

    ''再挑戦ボタン
    Private Sub RetryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetryButton.Click
        '戻る時にスクロールを押す位置に 
        Me._lastSelectionIndex = Me.ResultDataGridView.FirstDisplayedScrollingRowIndex
        ' The scroll position is saved before the event is raised, so it is already stored when
        ' the handler runs. The button is enabled only on question rows, but the selected row can
        ' still resolve to Nothing.
        RaiseEvent QuestionButtonClicked(Me, New QuestionButtonClickEventArgs(SelectedTestResultDetailRow, QuestionButtonClickType.Retry))

    End Sub

    ''動画ボタン
    Private Sub ViewMovieButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewMovieButton.Click
        RaiseEvent QuestionButtonClicked(Me, New QuestionButtonClickEventArgs(SelectedTestResultDetailRow, QuestionButtonClickType.ViewMovie))

    End Sub

    ''解答ボタン
    Private Sub ViewAnswerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewAnswerButton.Click
        RaiseEvent QuestionButtonClicked(Me, New QuestionButtonClickEventArgs(SelectedTestResultDetailRow, QuestionButtonClickType.ViewAnswer))

    End Sub

    Private Sub PrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintButton.Click
        ' The print event carries empty EventArgs; the host decides what to print.
        RaiseEvent PrintButtonClicked(Me, New EventArgs())

    End Sub

End Class
