''' <summary>
''' Builds and caches grading verifiers for each test and question, keyed by the test's Sort, then
''' by the question Number, then by each task row. The first request for a question resolves one
''' verifier per top-level task from a formatted class name, and later requests return the cached
''' dictionary. The cache is shared by all instances, and disposing any instance disposes every
''' cached verifier and empties the cache.
''' </summary>
Public Class VerifierFactory
    Implements IDisposable

#Region "Field"

    ''' <summary>
    ''' 採点クラス名のフォーマット
    ''' </summary>
    ''' <remarks></remarks>
    Private Const VerifierClassNameFormat As String = "Verifier{0}_{1}_{2}"

    ''' <summary>
    ''' 採点クラスのキャッシュ(Testレベル)
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _verifiers As New Dictionary(Of Integer, Dictionary(Of Integer, Dictionary(Of MosDataSet.QuestionTaskRow, AbstractVerifier)))

#End Region

    ''' <summary>
    ''' 指定した問題の採点クラスを取得します
    ''' </summary>
    ''' <param name="questionRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetVerifiers(questionRow As MosDataSet.QuestionRow) As Dictionary(Of MosDataSet.QuestionTaskRow, AbstractVerifier)

        If questionRow Is Nothing Then
            Return Nothing
        End If

        If questionRow.TestRow Is Nothing Then
            Return Nothing
        End If

        Dim sort As Integer = questionRow.TestRow.Sort
        Dim number As Integer = questionRow.Number

        ' 確認テストレベル分データを作成
        If Not _verifiers.ContainsKey(sort) Then
            _verifiers.Add(sort, New Dictionary(Of Integer, Dictionary(Of MosDataSet.QuestionTaskRow, AbstractVerifier)))
        End If

        ' 確認問題分データを作成
        If Not _verifiers(sort).ContainsKey(number) Then
            ' The question's dictionary is created and filled in the same pass, so a question
            ' already cached is not rebuilt on later calls.
            _verifiers(sort).Add(number, New Dictionary(Of MosDataSet.QuestionTaskRow, AbstractVerifier))

            ' Only tasks whose ContentsLevel is 1 get a verifier.
            For Each questionTask As MosDataSet.QuestionTaskRow In questionRow.GetQuestionTaskRows().Where(Function(qt) qt.ContentsLevel = 1)

                ' For test sort 3, question 5 and task 2 the name is "Verifier3_05_02"; question
                ' and task numbers are padded to two digits.
                Dim verifierClassName As String = String.Format(VerifierClassNameFormat, sort, number.ToString("00"), questionTask.Number.ToString("00"))

                Dim verifier As AbstractVerifier = AssemblyUtility.GetVerifier(verifierClassName)

                ' 確認問題分データを作成
                _verifiers(sort)(number).Add(questionTask, verifier)

            Next
        End If

        Return _verifiers(sort)(number)

    End Function


    ''' <summary>
    ''' Fills the cache for every question of the test, then returns the whole per-question map
    ''' stored under the test's Sort.
    ''' </summary>
    Public Shared Function GetVerifiers(testRow As MosDataSet.TestRow) As Dictionary(Of Integer, Dictionary(Of MosDataSet.QuestionTaskRow, AbstractVerifier))

        For Each questionRow As MosDataSet.QuestionRow In testRow.GetQuestionRows
            GetVerifiers(questionRow)
        Next

        Return _verifiers(testRow.Sort)
    End Function


#Region "IDisposable Support"

    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                For Each d1 In _verifiers.Values
                    For Each d2 In d1.Values
                        For Each verifier In d2.Values
                            verifier.Dispose()
                        Next
                    Next
                Next
                _verifiers.Clear()

            End If

        End If
        ' disposedValue is set even when disposing is False, so a later Dispose(True) does
        ' nothing.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
