' Builds the MosDataSet instances the program works with. The main one is the question workbook,
' read from a .dat file beside the executable and merged with saved test results. Trimmed copies
' are shaped for instruction pages, answer pages, score reports and result images. GetDataSet
' loads everything, and SaveResultDataSet writes everything except the workbook tables to
' FileUtility.ResultDataPath. NewInstunctionsDataSet, NewAnswerDataSet, NewReportDataSet and
' GetResultImageDataSet each copy their source first and change only that copy, then clear or
' delete rows outside the requested questions or test and set Namespace to empty.
Option Strict On
Option Explicit On

Imports System.Linq
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms

Public Class DataSetUtility
    ''' <summary>
    ''' Format for the workbook file name, where {0} receives the assembly namespace; a namespace
    ''' Foo would give Foo.dat.
    ''' </summary>
    Private Const TestDataSetFileNameFormat As String = "{0}.dat"

    Public Shared Function GetDataSet() As MosDataSet
        ' GetWorkbookDataSet throws FileNotFoundException when the .dat file is missing, whereas a
        ' missing or unreadable result file only gives an empty data set. So only the workbook is
        ' required, and the result file is not read if the workbook fails.
        Dim workbookDataSet As MosDataSet = DataSetUtility.GetWorkbookDataSet()
        Dim resultDataSet As MosDataSet = DataSetUtility.GetResultDataSet()
        ' Only the two result tables are merged in from the result file. The workbook's own tables
        ' stay as read from the .dat file.
        workbookDataSet.Merge(resultDataSet.TestResult)
        workbookDataSet.Merge(resultDataSet.TestResultDetail)
        Return workbookDataSet
    End Function

    Private Shared Function GetResultDataSet() As MosDataSet
        Dim sResultDataPath As String = FileUtility.ResultDataPath
        Dim resultFile As FileInfo = (New FileInfo(sResultDataPath))

        ' No result file means no saved results yet, so an empty MosDataSet is returned.
        If resultFile.Exists Then
            Dim dataSet = New MosDataSet()
            ' A file that cannot be read is deleted and an empty data set returned, whether the
            ' cause is a constraint violation or any other exception. The results stored in that
            ' file are lost, and the next save writes a new file.
            Try
                dataSet.ReadXml(resultFile.FullName)
            Catch condataex As ConstraintException
                resultFile.Delete()
                Return New MosDataSet
            Catch ex As Exception
                resultFile.Delete()
                Return New MosDataSet
            End Try


            ' The aggregate filter picks the row holding the smallest TestResultId. On an empty
            ' table FirstOrDefault gives Nothing and the seed is left unchanged.
            Dim minTestResultRow = dataSet.TestResult.Select("TestResultId = Min(TestResultId)").FirstOrDefault()
            If minTestResultRow IsNot Nothing Then
                Dim testResultRow As MosDataSet.TestResultRow = CType(minTestResultRow, MosDataSet.TestResultRow)
                ' The seed becomes one less than the smallest stored id; for example, a minimum of
                ' -5 gives a seed of -6. The same is done for TestResultDetail below.
                dataSet.TestResult.TestResultIdColumn.AutoIncrementSeed = CType(testResultRow.TestResultId - 1, Long)
            End If

            Dim minTestResultDetailRow = dataSet.TestResultDetail.Select("TestResultDetailId = Min(TestResultDetailId)").FirstOrDefault()
            If minTestResultDetailRow IsNot Nothing Then
                Dim testResultDetailRow As MosDataSet.TestResultDetailRow = _
                    CType(minTestResultDetailRow, MosDataSet.TestResultDetailRow)
                dataSet.TestResultDetail.TestResultDetailIdColumn.AutoIncrementSeed = CType(testResultDetailRow.TestResultDetailId - 1, Long)
            End If

            Return dataSet
        End If
        Return New MosDataSet()
    End Function

    Public Shared Function SaveResultDataSet(dataSource As MosDataSet) As Boolean
        Dim sResultDataPath As String = FileUtility.ResultDataPath
        ' Saving is refused up front with an IOException when FileUtility reports too little free
        ' space, an unready drive or a read-only state.
        If Not FileUtility.HasEnoughSpaceAndReady(sResultDataPath) Then _
            Throw New IOException("空き容量が不足しているか、ドライブ未準備、または読み取り専用状態。")

        ' A copy is cleared and written, so dataSource keeps its workbook rows. Clearing the six
        ' workbook tables leaves the remaining tables, such as TestResult and TestResultDetail, in
        ' the written XML.
        Dim copyDataSet As MosDataSet = CType(dataSource.Copy(), MosDataSet)
        With copyDataSet
            .Genre.Rows.Clear()
            .AnswerMethod.Rows.Clear()
            .QuestionTask.Rows.Clear()
            .Question.Rows.Clear()
            .QuestionGroup.Rows.Clear()
            .Test.Rows.Clear()

            .WriteXml(sResultDataPath)
        End With
        ' Always True when reached; failures surface as exceptions instead.
        Return True
    End Function

    Private Shared Function GetWorkbookDataSet() As MosDataSet
        'read xml datafile from current path
        Dim fileName As String = String.Format(DataSetUtility.TestDataSetFileNameFormat, AssemblyUtility.GetNamespace(Nothing))
        ' The file is looked up in the executable's folder, not the current directory, under the
        ' namespace-based name.
        Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), fileName)
        Dim setupFile As FileInfo = (New FileInfo(filePath))
        If setupFile.Exists Then
            Dim dataSet = New MosDataSet()
            dataSet.ReadXml(setupFile.FullName)
            Return dataSet
        End If
        ' A missing workbook stops GetDataSet. The exception carries the bare file name, not the
        ' full path.
        Throw New FileNotFoundException("問題集ファイルが存在しません。", fileName)
    End Function

    ''' <summary>
    ''' Builds the data set for the instruction pages of the listed questions. Result and answer
    ''' tables are emptied, and the instruction and task text of the kept rows is escaped for HTML.
    ''' Questions, empty groups and tests outside the list are deleted. The listed rows are matched
    ''' to the copy by TestId and QuestionId, so they may come from dataSource.
    ''' </summary>
    Public Shared Function NewInstunctionsDataSet(dataSource As MosDataSet, _
                                                  questions As List(Of MosDataSet.QuestionRow)) As MosDataSet
        Dim dataSet As MosDataSet = CType(dataSource.Copy(), MosDataSet)
        dataSet.AnswerMethod.Clear()
        dataSet.TestResultDetail.Clear()
        dataSet.TestResult.Clear()

        Dim removeQuestions As New List(Of MosDataSet.QuestionRow)
        Dim keptTests As New List(Of MosDataSet.TestRow)
        '  add 手順行 and 図の手順行 into TestReport
        For Each question As MosDataSet.QuestionRow In questions
            ' Each listed question reaches its test through its question group row.
            Dim questionTest As MosDataSet.TestRow = question.QuestionGroupRow.TestRow
            For Each test As MosDataSet.TestRow In dataSet.Test
                ' A test shared by several listed questions is converted only once. keptTests
                ' holds the tests to keep. The others are gathered in otherTests and deleted at
                ' the end.
                If test.TestId <> questionTest.TestId OrElse keptTests.Contains(test) Then Continue For
                'データセット内の改行等を span タグに置換
                test.InstructionSubject = test.InstructionSubject.Replace(Space(1), "&nbsp;")
                test.InstructionSubject = test.InstructionSubject.Replace("\", "&yen;")
                test.InstructionSubject = test.InstructionSubject.Replace(System.Environment.NewLine, "<br/>")

                ' The content gets the same three replacements as the subject: spaces to &nbsp;,
                ' backslashes to &yen;, line breaks to <br/>. For example, a b\c becomes
                ' a&nbsp;b&yen;c.
                test.InstructionContent = test.InstructionContent.Replace(Space(1), "&nbsp;")
                test.InstructionContent = test.InstructionContent.Replace("\", "&yen;")
                test.InstructionContent = test.InstructionContent.Replace(System.Environment.NewLine, "<br/>")
                keptTests.Add(test)

                ' Only the first matching test row is converted for this question.
                Exit For
            Next
        Next

        ' Tests not converted above are gathered now, but they are deleted last, after the
        ' questions and groups.
        Dim otherTests As New List(Of MosDataSet.TestRow)
        For Each test As MosDataSet.TestRow In dataSet.Test
            If keptTests.Contains(test) Then Continue For
            otherTests.Add(test)
        Next

        '  collect the questions that are out of scope
        Dim convertedTasks As New List(Of MosDataSet.QuestionTaskRow)
        ' Walks the copy's questions and matches each against the listed rows by QuestionId.
        For Each question As MosDataSet.QuestionRow In dataSet.Question
            Dim isListed As Boolean = False
            For Each listedQuestion As MosDataSet.QuestionRow In questions
                If question.QuestionId <> listedQuestion.QuestionId Then Continue For

                If 1 < questions.Count Then
                    ' With more than one listed question, Number becomes the zero-based position
                    ' in the list, so the second of three gets 1. A single listed question keeps
                    ' its stored Number.
                    question.Number = questions.IndexOf(listedQuestion)
                End If

                '  collect the QuestionTask which are included
                For Each task As MosDataSet.QuestionTaskRow In question.GetQuestionTaskRows()
                    ' Each task row is escaped at most once, even if it is reached again.
                    If convertedTasks.Contains(task) Then Continue For
                    'データセット内の改行等を span タグに置換
                    task.Contents = task.Contents.Replace(Space(1), "&nbsp;")
                    task.Contents = task.Contents.Replace("\", "&yen;")
                    task.Contents = task.Contents.Replace(System.Environment.NewLine, "<br/>")
                    convertedTasks.Add(task)
                Next
                isListed = True
                Exit For
            Next
            ' Unlisted questions are only collected here and deleted after the loop, so the rows
            ' of dataSet.Question are not deleted while that table is being enumerated.
            If isListed Then Continue For
            'collect the Question in out-off test
            removeQuestions.Add(question)
        Next
        '  remove the remain Question which are included in the in-scope tests
        For Each removeQuestion As MosDataSet.QuestionRow In removeQuestions
            removeQuestion.Delete()
        Next

        Dim removeGroups As New List(Of MosDataSet.QuestionGroupRow)
        For Each questionGroup As MosDataSet.QuestionGroupRow In dataSet.QuestionGroup
            ' A group is removed only when no question rows remain under it after the deletions
            ' above.
            If questionGroup.GetQuestionRows().Length <> 0 Then Continue For
            removeGroups.Add(questionGroup)
        Next

        '  remove empty questiongroup
        For Each questionGroup As MosDataSet.QuestionGroupRow In removeGroups
            questionGroup.Delete()
        Next

        '  remove tests
        For Each test As MosDataSet.TestRow In otherTests
            test.Delete()
        Next
        ' With Namespace empty, XML written from this data set carries no namespace.
        dataSet.Namespace = String.Empty
        Return dataSet
    End Function

    ''' <summary>
    ''' Builds the answer page data. For each listed question in the copy, its answer rows are
    ''' sorted and the main rows renumbered. ItemStyle 2 rows are folded into the preceding main
    ''' row. Afterwards, answer rows, tasks, questions and groups outside the result are deleted;
    ''' tests and the result tables are kept.
    ''' </summary>
    Public Shared Function NewAnswerDataSet(dataSource As MosDataSet, _
                                            questions As List(Of MosDataSet.QuestionRow)) As MosDataSet
        Dim dataSet As MosDataSet = CType(dataSource.Copy(), MosDataSet)
        Dim removeQuestions As New List(Of MosDataSet.QuestionRow)
        Dim validAnswerMethods As New List(Of MosDataSet.AnswerMethodRow)
        Dim returnAnswerMethods As New List(Of MosDataSet.AnswerMethodRow)
        ' Shared by all listed questions and never reset, so numbering carries on from one
        ' question to the next. Two questions with two and three main rows get 1-2 and 3-5, in the
        ' order of dataSet.Question.
        Dim answerMethodNumber As Integer = 0
        '  add 解答行 and 図の解答行 into TestReport
        For Each question As MosDataSet.QuestionRow In dataSet.Question
            Dim isListed = False
            For Each listedQuestion As MosDataSet.QuestionRow In questions
                'データセット内から該当行を取得する
                Dim targetQuestion As MosDataSet.QuestionRow = dataSet.Question.FindByQuestionId(listedQuestion.QuestionId)
                If question.QuestionId <> targetQuestion.QuestionId Then Continue For

                '  exclude the QuestionRow match the QuestionTaskRow.
                Dim targetAnswerMethods As MosDataSet.AnswerMethodRow() = targetQuestion.GetAnswerMethodRows
                Dim answerMethods As New List(Of MosDataSet.AnswerMethodRow)
                answerMethods.AddRange(targetAnswerMethods)
                ' A listed question with no answer rows leaves isListed False. It is therefore
                ' collected with the unlisted questions and deleted together with its tasks.
                If answerMethods.Count = 0 Then Continue For

                'itm の昇順で取得
                answerMethods.Sort(New MosDataSet.AnswerMethodCompareByItemStyle())

                Dim lastValidAm As MosDataSet.AnswerMethodRow = Nothing
                Dim first As Boolean = True
                For Each answerMethod As MosDataSet.AnswerMethodRow In answerMethods
                    ' Rows already handled are skipped.
                    If validAnswerMethods.Contains(answerMethod) Then Continue For
                    '2018.09.07 解答行ItemStyle=2の解答方法対応 [w] 前の行に改行して繋げる
                    If answerMethod.ItemStyle = 2 Then
                        ' An ItemStyle 2 row sorted before any main row has nothing to attach to.
                        ' It is only logged, and because it never enters validAnswerMethods it is
                        ' deleted further down.
                        If lastValidAm Is Nothing Then
                            Debug.WriteLine(String.Format("[警告]以下の解答行が無視されました。QuestionTaskId:{0} Number:{1}", _
                                                          answerMethod.QuestionId, answerMethod.Number))
                            Continue For
                        End If

                        Dim contents As System.Text.StringBuilder = New System.Text.StringBuilder()
                        contents.Append("<br/>")
                        ' The first continuation after a main row is preceded by a blank line,
                        ' later ones by a single break. Main row A with continuations B and C ends
                        ' as A<br/><br/>※B<br/>※C.
                        If first Then contents.Append("<br/>")
                        contents.Append("※")
                        contents.Append(answerMethod.Contents.Replace(System.Environment.NewLine, "<br/>").Replace("\", _
                            "&yen;"))
                        lastValidAm.Contents &= contents.ToString()
                        ' The merged row is taken out of the table and becomes Detached, which the
                        ' id collection below checks in order to skip it.
                        dataSet.AnswerMethod.Rows.Remove(answerMethod)
                        first = False

                    Else
                        lastValidAm = answerMethod
                        first = True
                        '/*** 20180917, modify to only count valid records. ***/
                        answerMethodNumber += 1
                        ' Main rows get only their backslashes escaped. Their line breaks are left
                        ' as they are, unlike the merged continuation text.
                        answerMethod.Contents = answerMethod.Contents.Replace("\", "&yen;")
                        answerMethod.Number = answerMethodNumber
                        '/*** ------------------------------------------------------- ***/
                        returnAnswerMethods.Add(answerMethod)
                    End If
                    ' Both kept main rows and detached continuation rows are recorded here.
                    validAnswerMethods.Add(answerMethod)
                Next

                isListed = True
                Exit For
            Next
            If isListed Then Continue For
            removeQuestions.Add(question)
        Next

        '  remove the remain AnswerMethod which are included in the in-scope questions
        Dim removeAnswerMethods As New List(Of MosDataSet.AnswerMethodRow)
        Dim answerMethodIds As New List(Of Integer)
        For Each validAnswerMethod As MosDataSet.AnswerMethodRow In validAnswerMethods
            ' Only rows still in the table supply ids. Every answer row whose id is missing is
            ' then deleted, including rows of unlisted questions and unattached continuation rows.
            If validAnswerMethod.RowState = DataRowState.Detached Then Continue For
            answerMethodIds.Add(validAnswerMethod.AnswerMethodId)
        Next
        For Each answerMethod As MosDataSet.AnswerMethodRow In dataSet.AnswerMethod
            If answerMethodIds.Contains(answerMethod.AnswerMethodId) Then Continue For
            removeAnswerMethods.Add(answerMethod)
        Next
        For Each answerMethod As MosDataSet.AnswerMethodRow In removeAnswerMethods
            answerMethod.Delete()
        Next

        '  remove the remain Task which are included in the in-scope questions
        Dim removeTasks As New List(Of MosDataSet.QuestionTaskRow)
        For Each removeQuestion As MosDataSet.QuestionRow In removeQuestions
            ' Tasks of removed questions are deleted before the questions themselves, so no
            ' question is deleted while it still has undeleted task rows.
            removeTasks.AddRange(removeQuestion.GetQuestionTaskRows())
        Next
        For Each removeTask As MosDataSet.QuestionTaskRow In removeTasks
            removeTask.Delete()
        Next
        For Each removeQuestion As MosDataSet.QuestionRow In removeQuestions
            removeQuestion.Delete()
        Next

        '  remove empty questiongroup
        Dim removeGroups As New List(Of MosDataSet.QuestionGroupRow)
        ' Groups left without question rows are removed, as in NewInstunctionsDataSet.
        For Each questionGroup As MosDataSet.QuestionGroupRow In dataSet.QuestionGroup
            If questionGroup.GetQuestionRows().Length <> 0 Then Continue For
            removeGroups.Add(questionGroup)
        Next
        For Each removeGroup As MosDataSet.QuestionGroupRow In removeGroups
            removeGroup.Delete()
        Next

        dataSet.Namespace = String.Empty

        Return dataSet
    End Function

    ''' <summary>
    ''' The copy keeps every source table, with AnswerMethod emptied. It gains Header,
    ''' TestResultSummary and TestResultSectionSummary tables computed from testResult.
    ''' </summary>
    Public Shared Function NewReportDataSet(dataSource As MosDataSet, testResult As MosDataSet.TestResultRow, _
                                            userName As String) As MosDataSet
        Dim dataSet As MosDataSet = CType(dataSource.Copy, MosDataSet)
        dataSet.AnswerMethod.Clear()

        '  add Header DataTable
        Dim headerTable As DataTable = DataSetUtility.NewReportHeaderTabele(testResult, userName)
        dataSet.Tables.Add(headerTable)

        '  add TestResultSummary-DataTable result
        Dim summaryTable As DataTable = DataSetUtility.NewTestResultSummary(testResult, dataSource)
        dataSet.Tables.Add(summaryTable)

        '  add 分野別得点 item summary
        Dim sectionSummaryTable As DataTable = DataSetUtility.NewTestResultSectionSummary(testResult, dataSource)
        dataSet.Tables.Add(sectionSummaryTable)

        dataSet.Namespace = String.Empty
        Return dataSet
    End Function

    Public Shared Function NewReportHeaderTabele(testResult As MosDataSet.TestResultRow, userName As String) _
        As DataTable
        ' One-row table holding the title, test number, examinee name, test date and point.
        Dim result As New DataTable
        result.TableName = "Header"
        Dim colTitle As New DataColumn("Title", GetType(String))
        result.Columns.Add(colTitle)
        '問題番号
        Dim colTestNumber As New DataColumn("TestNumber", GetType(Integer))
        result.Columns.Add(colTestNumber)
        '受験者の名前
        Dim colName As New DataColumn("Name", GetType(String))
        result.Columns.Add(colName)
        '受験年月日
        Dim colTestDate As New DataColumn("TestDate", GetType(Date))
        result.Columns.Add(colTestDate)
        '成績点数
        Dim colPoint As New DataColumn("Point", GetType(Integer))
        result.Columns.Add(colPoint)
        Dim row As DataRow
        row = result.NewRow()
        ' The title embeds the course name taken from AssemblyUtility.
        row("Title") = String.Format("MOS模擬テスト {0} 成績レポート", AssemblyUtility.GetCourseName())
        ' TestNumber is the Sort value of the test this result belongs to.
        row("TestNumber") = testResult.TestRow.Sort
        row("Name") = userName
        row("TestDate") = testResult.TestDate
        row("Point") = testResult.Point
        result.Rows.Add(row)
        Return result
    End Function

    Private Shared Function NewTestResultSummary(testResult As MosDataSet.TestResultRow, _
                                                 dataSource As MosDataSet) As DataTable
        Dim result As New DataTable("TestResultSummary")
        Dim colNumber As New DataColumn("Number", GetType(Integer))
        result.Columns.Add(colNumber)
        Dim colIsValid As New DataColumn("IsValid", GetType(Boolean))
        result.Columns.Add(colIsValid)

        ' A question counts as correct only if every one of its detail rows succeeded. Details of
        ' True and False for one question give False.
        Dim questionStatus As New Dictionary(Of MosDataSet.QuestionRow, Boolean)

        For Each detail As MosDataSet.TestResultDetailRow In testResult.GetTestResultDetailRows
            ' Detail rows without a related question are left out of the summary.
            If detail.QuestionRow Is Nothing Then Continue For
            Dim question As MosDataSet.QuestionRow = detail.QuestionRow

            If Not questionStatus.ContainsKey(question) Then questionStatus.Add(question, True)
            If Not detail.IsSuccess Then questionStatus(question) = False
        Next

        ' One row per question that has details, with Number taken from the question's stored
        ' Number.
        For Each questionValue As KeyValuePair(Of MosDataSet.QuestionRow, Boolean) In questionStatus
            Dim row As DataRow = result.NewRow()
            row("Number") = questionValue.Key.Number
            row("IsValid") = questionValue.Value
            result.Rows.Add(row)
        Next

        Return result
    End Function

    Private Shared Function NewTestResultSectionSummary(testresult As MosDataSet.TestResultRow, _
                                                        dataSource As MosDataSet) As DataTable
        Dim test As MosDataSet.TestRow = testresult.TestRow
        ' Rebuilds the same per-question status as NewTestResultSummary, then tallies it by genre.
        Dim questionStatus As New Dictionary(Of MosDataSet.QuestionRow, Boolean)

        For Each detail As MosDataSet.TestResultDetailRow In testresult.GetTestResultDetailRows
            If detail.QuestionRow Is Nothing Then Continue For
            Dim question As MosDataSet.QuestionRow = detail.QuestionRow

            If Not questionStatus.ContainsKey(question) Then questionStatus.Add(question, True)
            If Not detail.IsSuccess Then questionStatus(question) = False
        Next

        Dim fullCount As New Dictionary(Of Integer, Integer)
        Dim successCount As New Dictionary(Of Integer, Integer)

        For Each itemValue As KeyValuePair(Of MosDataSet.QuestionRow, Boolean) In questionStatus
            Dim question As MosDataSet.QuestionRow = itemValue.Key
            ' Questions without a genre are not counted in any section.
            If question.GenreRow Is Nothing Then Continue For
            Dim genre As MosDataSet.GenreRow = question.GenreRow

            '  if the genre has not been added before, add a new one.
            If Not fullCount.ContainsKey(genre.GenreId) Then fullCount.Add(genre.GenreId, 0)
            If Not successCount.ContainsKey(genre.GenreId) Then successCount.Add(genre.GenreId, 0)

            ' fullCount counts questions per genre, and successCount counts the correct ones.
            If itemValue.Value Then successCount(genre.GenreId) += 1
            fullCount(genre.GenreId) += 1
        Next

        Dim result As New DataTable("TestResultSectionSummary")
        result.Columns.Add(New DataColumn("IsValid", GetType(Boolean)))
        result.Columns.Add(New DataColumn("Width", GetType(Integer)))
        result.Columns.Add(New DataColumn("SectionName", GetType(String)))
        result.Columns.Add(New DataColumn("SectionNumber", GetType(Integer)))

        '  SectionSummary Table should be sorted by Genre's number
        For Each genre As MosDataSet.GenreRow In dataSource.Genre.Select("", "Number ASC")
            ' Rows follow the genres of dataSource sorted by Number, including genres with no
            ' answered question.
            Dim row = result.NewRow()
            Dim genreId = genre.GenreId

            ' Genres with no counted question get IsValid False and Width 0.
            If Not successCount.ContainsKey(genreId) Then
                row("IsValid") = False
                row("Width") = 0

            Else
                ' The pass threshold scales the question count by the ratio of success point to
                ' full point and rounds up. With 4 questions, success 700 and full 1000, that is
                ' Ceiling(2.8) = 3; VB's / always divides in Double.
                Dim vailCount = CType(Math.Ceiling(fullCount(genreId) * _
                                                   (AssemblyUtility.GetSuccessPoint() / AssemblyUtility.GetFullPoint())), _
                                      Integer)
                ' A section passes when its correct count reaches the threshold, so 3 of 4 passes
                ' against a threshold of 3.
                row("IsValid") = vailCount <= successCount(genreId)
                ' Width is the correct share scaled to 403 and rounded. 3 of 4 gives Round(302.25)
                ' = 302, and all correct gives 403.
                row("Width") = Math.Round((successCount(genreId) / fullCount(genreId)) * 403)
            End If
            row("SectionName") = genre.Name
            row("SectionNumber") = genre.Number
            result.Rows.Add(row)
        Next

        Return result
    End Function

    Public Shared Function GetResultImageDataSet(dataSource As MosDataSet, testResult As MosDataSet.TestResultRow) _
        As MosDataSet
        ' Only the Test table keeps rows, and then only the row for the result's test. Every other
        ' table cleared here ends up empty.
        Dim dataSet As MosDataSet = CType(dataSource.Copy(), MosDataSet)
        dataSet.AnswerMethod.Clear()
        dataSet.Genre.Clear()
        dataSet.TestResultDetail.Clear()
        dataSet.TestResult.Clear()
        dataSet.QuestionTask.Clear()
        dataSet.QuestionGroup.Clear()
        dataSet.Question.Clear()

        ' remove the un-checked tests
        Dim removeTests As New List(Of MosDataSet.TestRow)
        For Each test As MosDataSet.TestRow In dataSet.Test
            ' Every test except the one the result refers to is collected and deleted after the
            ' scan.
            If test.TestId = testResult.TestId Then Continue For
            removeTests.Add(test)
        Next

        '  remove tests
        For Each test As MosDataSet.TestRow In removeTests
            test.Delete()
        Next
        dataSet.Namespace = String.Empty

        Return dataSet
    End Function
End Class
