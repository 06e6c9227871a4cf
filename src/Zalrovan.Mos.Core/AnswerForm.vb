''' <summary>
''' One shared instance is created when the class is first used. Callers reach it through Instance.
''' </summary>
Public Class AnswerForm
    ' object storing selected row data
    '--------------------------------------------------------------------
    Private _dataSource As MosDataSet.QuestionRow
    ' single form instance
    '--------------------------------------------------------------------
    Private Shared _instance As AnswerForm = New AnswerForm()
    ' constructor with access type set to private for instance management
    '--------------------------------------------------------------------
    Private Sub New()
        InitializeComponent()
    End Sub
    ' read-only object holding form instance
    '--------------------------------------------------------------------
    Public Shared ReadOnly Property Instance As AnswerForm
        Get
            Return _instance
        End Get
    End Property
    ' property used to receive and store the selected row data
    '--------------------------------------------------------------------
    Public Property DataSource As MosDataSet.QuestionRow
        Get
            Return Me._dataSource
        End Get
        Set(value As MosDataSet.QuestionRow)
            ' Every assignment reloads the browser, even when the row is unchanged.
            Me._dataSource = value
            ' load answer
            ApplyStandardAnswer(Me._dataSource)
        End Set
    End Property
    ' load selected answer in web browser
    '--------------------------------------------------------------------
    Private Sub ApplyStandardAnswer(ByVal questionRow As MosDataSet.QuestionRow)

        ' The page is cleared first, so a missing row or test leaves it blank rather than showing
        ' the previous answer.
        Me.StandardAnswerWebBrowser.Navigate("about:blank")
        If questionRow Is Nothing Then
            Return
        End If

        ' The test row only decides whether an answer is shown. The file path does not depend on
        ' the row.
        Dim testRow As MosDataSet.TestRow = questionRow.TestRow
        If testRow Is Nothing Then
            Return
        End If

        ' 標準解答の読み込み部分に処理を組み込む。
        ' ファイルパスが返る。
        Dim answerFileFullName = FileUtility.GetAnswerMethodFileInfo().FullName

        ' 取得したパスのデータは、すでに解決された状態になっているため、コピーする必要はない。
        Me.StandardAnswerWebBrowser.Navigate(answerFileFullName)

    End Sub

End Class
