''' <summary>
''' The rules the test run rests on: which questions a test, a genre or a random test holds, and
''' the instruction and answer data (and HTML) built for the chosen questions.
''' </summary>
Public Class CoreUtilityTests

    ''' <summary>
    ''' Two tests; test 1 has questions 1 and 2 in group 1 and question 3 in group 2, test 2 has
    ''' one question. Genre "セル" holds test 1's questions 3 and 1 and test 2's question.
    ''' </summary>
    Private Shared Function NewWorkbook() As MosDataSet
        ' Rows are added out of number order (question 3 before 1 and 2), so the tests below can
        ' tell the order the program picks from the order the rows were added.
        Dim dataSet As New MosDataSet()
        ' The instruction content holds a line break and spaces, so the HTML conversion checked
        ' later (<br/> and &nbsp;) has something to act on.
        Dim test1 As MosDataSet.TestRow = dataSet.Test.AddTestRow("模擬テスト 1", 1, False, 3, "Real1.xlsx", "件名 1", "1 行目" & Environment.NewLine & "2 行目")
        Dim test2 As MosDataSet.TestRow = dataSet.Test.AddTestRow("模擬テスト 2", 2, False, 1, "Real2.xlsx", "件名 2", "内容")
        Dim group1 As MosDataSet.QuestionGroupRow = dataSet.QuestionGroup.AddQuestionGroupRow(test1, "プロジェクト 1", 1)
        Dim group2 As MosDataSet.QuestionGroupRow = dataSet.QuestionGroup.AddQuestionGroupRow(test1, "プロジェクト 2", 2)
        Dim group3 As MosDataSet.QuestionGroupRow = dataSet.QuestionGroup.AddQuestionGroupRow(test2, "プロジェクト 1", 1)
        Dim cells As MosDataSet.GenreRow = dataSet.Genre.AddGenreRow("セル", 1)
        Dim charts As MosDataSet.GenreRow = dataSet.Genre.AddGenreRow("グラフ", 2)
        Dim q3 As MosDataSet.QuestionRow = dataSet.Question.AddQuestionRow(test1, group2, cells, 3)
        Dim q1 As MosDataSet.QuestionRow = dataSet.Question.AddQuestionRow(test1, group1, cells, 1)
        Dim q2 As MosDataSet.QuestionRow = dataSet.Question.AddQuestionRow(test1, group1, charts, 2)
        Dim q4 As MosDataSet.QuestionRow = dataSet.Question.AddQuestionRow(test2, group3, cells, 1)
        ' Every question gets two tasks: task 1 with contents タスク n, and task 2 with an empty
        ' third field and contents 手順 n, which the practice HTML test looks for.
        For Each question As MosDataSet.QuestionRow In {q1, q2, q3, q4}
            dataSet.QuestionTask.AddQuestionTaskRow(question, 1, "目標 " & question.Number, "タスク " & question.Number, 1)
            dataSet.QuestionTask.AddQuestionTaskRow(question, 2, "", "手順 " & question.Number, 2)
        Next
        ' Question 1's rows carry 1, 2 and 1 in their second field. The answer data test expects
        ' the row with 2 folded into the row before it as <br/><br/>※ plus its text, which leaves
        ' two rows.
        dataSet.AnswerMethod.AddAnswerMethodRow(q1, 1, 1, "[ホーム] をクリックします。", Nothing)
        dataSet.AnswerMethod.AddAnswerMethodRow(q1, 2, 2, "補足", Nothing)
        dataSet.AnswerMethod.AddAnswerMethodRow(q1, 1, 3, "[OK] をクリックします。", Nothing)
        ' Question 2's row lets the answer test show that rows of unchosen questions are left out.
        dataSet.AnswerMethod.AddAnswerMethodRow(q2, 1, 1, "[挿入] をクリックします。", Nothing)
        Return dataSet
    End Function

    <Fact>
    Public Sub ATestAGenreAndARandomTestEachPickTheirQuestions()
        ProgramThread.Run(
            Sub()
                Dim dataSet As MosDataSet = NewWorkbook()
                Dim test1 As MosDataSet.TestRow = dataSet.Test(0)

                Dim whole As New TestContent(TestMode.Real, test1, dataSet)
                whole.RefreshQuestions()
                ' The whole test keeps the order its rows were added in (3, 1, 2), not number
                ' order.
                Assert.Equal({3, 1, 2}, whole.Questions.Select(Function(q) q.Number))
                Dim oneQuestion As New TestContent(TestMode.Real, dataSet.Test(1), dataSet)
                oneQuestion.RefreshQuestions()
                ' Test 2 has a single question, so right after the refresh the current question is
                ' already the last.
                Assert.True(oneQuestion.CurrentIsLastQuestion)

                Dim genre As New TestContent(TestMode.Practice, test1, dataSet.Genre(0), dataSet)
                ' The genre holds test 1's questions 3 and 1 and test 2's question. Only test 1's
                ' are expected, with 1 before 3.
                Assert.Equal({1, 3}, genre.Questions.Select(Function(q) q.Number))

                ' This asks for four questions when test 1 has three. Four distinct rows out of
                ' the data set's four means the draw reaches test 2's question and repeats none.
                test1.IsRandamTest = True
                test1.QuestionCount = 4
                Dim random As New TestContent(TestMode.Real, test1, dataSet)
                random.RefreshQuestions()
                Assert.Equal(4, random.Questions.Distinct().Count())
            End Sub)
    End Sub

    <Fact>
    Public Sub InstructionAndAnswerDataKeepOnlyTheChosenQuestions()
        ProgramThread.Run(
            Sub()
                Dim dataSet As MosDataSet = NewWorkbook()
                Dim q1 As MosDataSet.QuestionRow = dataSet.Question.Single(Function(q) q.TestId = dataSet.Test(0).TestId AndAlso q.Number = 1)
                Dim q2 As MosDataSet.QuestionRow = dataSet.Question.Single(Function(q) q.TestId = dataSet.Test(0).TestId AndAlso q.Number = 2)

                ' Both chosen questions belong to test 1, group 1, so only that test and that
                ' group are expected, whatever order the list gives them in.
                Dim instructions As MosDataSet = DataSetUtility.NewInstunctionsDataSet(dataSet, New List(Of MosDataSet.QuestionRow) From {q2, q1})
                Assert.Equal({"模擬テスト 1"}, instructions.Test.Select(Function(t) t.Name))
                ' The line break becomes <br/> and each space becomes &nbsp;.
                Assert.Equal("1&nbsp;行目<br/>2&nbsp;行目", instructions.Test(0).InstructionContent)
                Assert.Equal({"プロジェクト 1"}, instructions.QuestionGroup.Select(Function(g) g.Name))
                Assert.Equal(1, instructions.Question.Single(Function(q) q.QuestionId = q1.QuestionId).Number)
                Assert.Equal("タスク&nbsp;1", instructions.QuestionTask.First(Function(t) t.QuestionId = q1.QuestionId AndAlso t.Number = 1).Contents)

                Dim answers As MosDataSet = DataSetUtility.NewAnswerDataSet(dataSet, New List(Of MosDataSet.QuestionRow) From {q1})
                ' Answer contents keep plain spaces; the &nbsp; forms are written only to be
                ' replaced.
                Assert.Equal({"[ホーム]&nbsp;をクリックします。<br/><br/>※補足", "[OK]&nbsp;をクリックします。"}.Select(Function(s) s.Replace("&nbsp;", " ")),
                             answers.AnswerMethod.Select(Function(a) a.Contents))
                ' After the fold the two rows are numbered 1 and 2, though they were added with 1
                ' and 3 in their third field.
                Assert.Equal({1, 2}, answers.AnswerMethod.Select(Function(a) a.Number))
                Assert.Equal({q1.QuestionId}, answers.Question.Select(Function(q) q.QuestionId))
            End Sub)
    End Sub

    <Fact>
    Public Sub PracticeInstructionsListTheChosenQuestionsTasksUnderTheirGroups()
        ProgramThread.Run(
            Sub()
                AssemblyUtility.ProgramAssembly = GetType(Zalrovan.Mos.Excel2013.Main).Assembly
                Dim dataSet As MosDataSet = NewWorkbook()
                ' Choosing questions 3 and 1 leaves question 2 out, so タスク 2 must be absent.
                ' Question 3 comes first in this list, yet タスク 1 is expected before タスク 3.
                Dim chosen As List(Of MosDataSet.QuestionRow) = dataSet.Question.Where(Function(q) q.TestId = dataSet.Test(0).TestId AndAlso q.Number <> 2).ToList()

                InstructionUtility.OutputHtmlPractice(dataSet, chosen)

                ' The HTML is read back from the instructions file that OutputHtmlPractice writes.
                Dim html As String = File.ReadAllText(FileUtility.GetInstructionsFileInfo().FullName)
                Assert.Contains("プロジェクト 1", html)
                Assert.Contains("プロジェクト 2", html)
                Assert.Contains("タスク 1", html)
                Assert.Contains("手順 3", html)
                Assert.DoesNotContain("タスク 2", html)
                Assert.True(html.IndexOf("タスク 1") < html.IndexOf("タスク 3"))
            End Sub)
    End Sub

End Class
