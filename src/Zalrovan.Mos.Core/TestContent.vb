' Holds one test session's question list and the current position in it. The test-row constructor
' leaves Questions as Nothing and sets IsNeedRefresh, so RefreshQuestions must run before
' CurrentQuestion or the other list-based properties are read. The question and genre constructors
' fill the list at once. RefreshQuestions rebuilds the list through MakeQuestions and resets the
' position. Setting CurrentQuestionIndex through the property raises QuestionIndexChanged, but the
' reset in RefreshQuestions writes the field directly and raises nothing.
Imports System.IO

Public Class TestContent

    Public ReadOnly Property TestMode As TestMode

    Public ReadOnly Property TestRow As MosDataSet.TestRow

    Public Property TestResultId As Integer

    Public ReadOnly Property DataSource As MosDataSet

    Public ReadOnly Property Questions As List(Of MosDataSet.QuestionRow)

    ''' <summary>
    ''' This backing field starts at 0 and is reset by RefreshQuestions without going through the
    ''' event-raising setter.
    ''' </summary>
    Private _currentQuestionIndex As Integer = 0

    Public Property CurrentQuestionFile As FileInfo

    Public Sub RefreshQuestions()
        _questions = MakeQuestions()
        _currentQuestionIndex = 0
    End Sub

    Public ReadOnly Property CurrentQuestion As MosDataSet.QuestionRow
        Get
            Return Questions(CurrentQuestionIndex)
        End Get
    End Property

    Public Property CurrentQuestionIndex As Integer
        Get
            Return _currentQuestionIndex
        End Get
        Set(value As Integer)
            _currentQuestionIndex = value
            RaiseEvent QuestionIndexChanged(Me, New EventArgs)
        End Set
    End Property

    ''' <summary>
    ''' Always True for the test-row constructor; the other two constructors take it as an optional
    ''' argument that defaults to True.
    ''' </summary>
    Public ReadOnly Property IsNeedRefresh As Boolean


    Public ReadOnly Property CurrentIsLastQuestion As Boolean
        Get
            ' With 5 questions, index 4 gives 4 + 1 = 5, so the last question is reached.
            If _currentQuestionIndex + 1 = Questions.Count Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <remarks>
    ''' 問題が複数ある場合は、リトライモードを表示する
    ''' </remarks>
    Public ReadOnly Property IsRetryMode As Boolean
        Get
            ' Needs at least two questions and practice mode, so a one-question practice gives
            ' False.
            Return 1 < Questions.Count AndAlso TestMode = Core.TestMode.Practice
        End Get
    End Property

    Public ReadOnly Property ResultImages As New List(Of Image)

    Public Sub New(ByVal testMode As TestMode, ByVal testRow As MosDataSet.TestRow, ByVal dataSource As MosDataSet)
        _testMode = testMode
        _testRow = testRow
        _dataSource = dataSource
        _isNeedRefresh = True
    End Sub

    Public Sub New(ByVal testMode As TestMode, ByVal questionRow As MosDataSet.QuestionRow, ByVal dataSource As MosDataSet, Optional ByVal isNeedRefresh As Boolean = True)
        _testMode = testMode
        _testRow = questionRow.TestRow
        _dataSource = dataSource

        _questions = New List(Of MosDataSet.QuestionRow)
        _questions.Add(questionRow)

        _isNeedRefresh = isNeedRefresh
    End Sub

    Public Sub New(ByVal testMode As TestMode, ByVal testRow As MosDataSet.TestRow, ByVal genreRow As MosDataSet.GenreRow, ByVal dataSource As MosDataSet, Optional ByVal isNeedRefresh As Boolean = True)
        _testMode = testMode
        _testRow = testRow
        _dataSource = dataSource


        _questions = New List(Of MosDataSet.QuestionRow)
        ' Only the genre's questions that belong to this test are kept, each once, then ordered by
        ' QuestionNumberCompare.
        For Each question As MosDataSet.QuestionRow In genreRow.GetQuestionRows
            If question.TestId <> testRow.TestId Then Continue For

            If _questions.Contains(question) = False Then _questions.Add(question)
        Next
        _questions.Sort(New MosDataSet.QuestionNumberCompare)

        _isNeedRefresh = isNeedRefresh
    End Sub

    Private Function MakeQuestions() As List(Of MosDataSet.QuestionRow)
        Dim questionList As New List(Of MosDataSet.QuestionRow)
        If TestRow.IsRandamTest Then
            Dim rndList As New List(Of Integer)
            For questionIndex As Integer = 1 To TestRow.QuestionCount
                Dim rnd As New Random
                Dim r As Integer
                ' Repeats until it draws an unused row index, so QuestionCount must not exceed
                ' DataSource.Question.Count, or no unused index is ever left and the loop never
                ' ends.
                Do While True
                    ' Next's upper bound is exclusive, so r runs from 0 to Count - 1, a valid row
                    ' position.
                    r = rnd.Next(0, DataSource.Question.Count)
                    If rndList.Contains(r) = False Then
                        rndList.Add(r)
                        Exit Do
                    End If
                Loop
                questionList.Add(DirectCast(DataSource.Question.Rows(r), MosDataSet.QuestionRow))
            Next
        Else
            ' Without random mode, the list is the test's own question rows in the order
            ' GetQuestionRows returns them.
            For Each question As MosDataSet.QuestionRow In TestRow.GetQuestionRows
                questionList.Add(question)
            Next
        End If
        Return questionList
    End Function

    Public Event QuestionIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

End Class
