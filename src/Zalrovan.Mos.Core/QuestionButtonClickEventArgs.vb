''' <summary>
''' 結果レポートの設問ボタン (再挑戦、解答を見る、動画解答を見る) が押されたときのイベントデータです。
''' </summary>
Public Class QuestionButtonClickEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Carries the chosen result row and the kind of button pressed to the handlers of the result
    ''' report's question buttons. Both values are fixed at construction and can only be read
    ''' afterwards.
    ''' </summary>
    Private ReadOnly _selectedTestResultDetailRow As MosDataSet.TestResultDetailRow
    Private ReadOnly _clicktype As QuestionButtonClickType

    ''' <summary>
    ''' 選択された結果の行と、押されたボタンの種類を受け取ります。
    ''' </summary>
    Public Sub New(ByVal selectedTestResultDetailRow As MosDataSet.TestResultDetailRow, ByVal clicktype As QuestionButtonClickType)
        MyBase.New()
        ' The row is stored as given, and Nothing is not rejected.
        _selectedTestResultDetailRow = selectedTestResultDetailRow
        _clicktype = clicktype
    End Sub

    ''' <summary>
    ''' 選択されている結果の行です。問題の行が選ばれていないときは Nothing です。
    ''' </summary>
    Public ReadOnly Property SelectedTestResultDetailRow As MosDataSet.TestResultDetailRow
        Get
            Return _selectedTestResultDetailRow
        End Get
    End Property

    ''' <summary>
    ''' 押されたボタンの種類です。
    ''' </summary>
    Public ReadOnly Property Clicktype As QuestionButtonClickType
        Get
            Return _clicktype
        End Get
    End Property

End Class
