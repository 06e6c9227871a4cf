''' <summary>
''' Shows one test result on two tabs, the report (ReportPanel) and the results by section
''' (SectionPanel), and passes their button events on to the menu.
''' </summary>
Public Class TestResultDetailPanel

#Region "Private member"
    ''' <summary>
    ''' 0 means no result is chosen yet.
    ''' </summary>
    Private _testResultId As Integer = 0
    Private _dataSource As MosDataSet = Nothing
#End Region

#Region "Constructor"
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.SelectResultReportTabLabel()

    End Sub
#End Region

#Region "Public Property"
    ''' <summary>
    ''' データソース
    ''' </summary>
    Public Property DataSource() As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            _dataSource = value
            ' Both panels bind once they have the id and the data source, in either order.
            Me.ResultReportPanel.DataSource = value
            Me.ResultSectionPanel.DataSource = value
        End Set
    End Property

    ''' <summary>
    ''' 表示する結果のID
    ''' </summary>
    Public Property TestResultId() As Integer
        Get
            Return _testResultId
        End Get
        Set(value As Integer)
            _testResultId = value
            Me.ResultReportPanel.TestResultId = value
            Me.ResultSectionPanel.TestResultId = value
        End Set
    End Property
#End Region

#Region "Tab"
    ''' <summary>
    ''' 結果レポートのタブを選択します。
    ''' </summary>
    Public Sub SelectResultReportTabLabel()
        Me.SelectTab(Me.ResultReportTabLabel, Me.ResultReportPanel)
    End Sub

    ''' <summary>
    ''' 分野別の結果のタブを選択します。
    ''' </summary>
    Private Sub SelectSectionTabLabel()
        Me.SelectTab(Me.SectionTabLabel, Me.ResultSectionPanel)
    End Sub

    ''' <summary>
    ''' The chosen tab is drawn white and bold like the page under it, and its page is brought to
    ''' the front; the section page is shown only when chosen.
    ''' </summary>
    Private Sub SelectTab(selectedLabel As TabLabel, page As Control)
        For Each label As TabLabel In New TabLabel() {Me.ResultReportTabLabel, Me.SectionTabLabel}
            Dim isSelected As Boolean = label.Equals(selectedLabel)
            label.BackColor = If(isSelected, Color.White, Color.Gainsboro)
            label.Font = New Font(label.Font, If(isSelected, FontStyle.Bold, FontStyle.Regular))
        Next
        ' Under Mono the section page stays drawn over the report unless it is hidden.
        Me.ResultSectionPanel.Visible = page Is Me.ResultSectionPanel
        page.BringToFront()
    End Sub

    Private Sub ResultReportTabLabel_Click(sender As Object, e As EventArgs) Handles ResultReportTabLabel.Click
        Me.SelectResultReportTabLabel()
    End Sub

    Private Sub SectionTabLabel_Click(sender As Object, e As EventArgs) Handles SectionTabLabel.Click
        Me.SelectSectionTabLabel()
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' 「サンプルと見比べ」ボタンが押されたときに発生します。
    ''' </summary>
    Public Event ConfirmButtonClicked(sender As Object, e As ReportPanel.ConfirmButtonClickedEventArgs)
    ''' <summary>
    ''' 再挑戦、解答、動画解答のボタンが押されたときに発生します。
    ''' </summary>
    Public Event QuestionButtonClickd(sender As Object, e As QuestionButtonClickEventArgs)
    ''' <summary>
    ''' 印刷ボタンが押されたときに発生します。
    ''' </summary>
    Public Event PrintButtonClicked(sender As Object, e As EventArgs)
    ''' <summary>
    ''' 「このセクションの重点学習」ボタンが押されたときに発生します。
    ''' </summary>
    Public Event StudyButton_Clicked(sender As Object, e As StudyButtonClickEventArgs)

    ' The panel forwards each event with itself as sender, so listeners only need this panel's
    ' events.
    Private Sub ResultReportPanel_ConfirmButtonClicked(sender As Object, e As ReportPanel.ConfirmButtonClickedEventArgs) Handles ResultReportPanel.ConfirmButtonClicked
        RaiseEvent ConfirmButtonClicked(Me, e)
    End Sub

    Private Sub ResultReportPanel_QuestionButtonClicked(sender As Object, e As QuestionButtonClickEventArgs) Handles ResultReportPanel.QuestionButtonClicked
        RaiseEvent QuestionButtonClickd(Me, e)
    End Sub

    Private Sub ResultReportPanel_PrintButtonClicked(sender As Object, e As EventArgs) Handles ResultReportPanel.PrintButtonClicked
        RaiseEvent PrintButtonClicked(Me, e)
    End Sub

    Private Sub ResultSectionPanel_StudyButton_Clicked(sender As Object, e As SectionPanel.StudyButtonClickEventArgs) Handles ResultSectionPanel.StudyButton_Clicked
        RaiseEvent StudyButton_Clicked(Me, New StudyButtonClickEventArgs(e.Test, e.Genre))
    End Sub

    Public Class StudyButtonClickEventArgs
        Inherits EventArgs
        Private ReadOnly _test As MosDataSet.TestRow
        Private ReadOnly _genre As MosDataSet.GenreRow

        Public Sub New(test As MosDataSet.TestRow, genre As MosDataSet.GenreRow)
            MyBase.New()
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
