Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms

''' <summary>
''' The result detail panel shows a stored result as ReportPanel and SectionPanel build it, and the
''' update manager keeps from the support site's list only the updates newer than the installed
''' version.
''' </summary>
Public Class ResultPanelTests

    Private Shared Function NewResultDataSet(ByRef testResultId As Integer) As MosDataSet
        Dim dataSet As New MosDataSet()
        Dim test As MosDataSet.TestRow = dataSet.Test.AddTestRow("模擬テスト 1", 1, False, 3, "Real.xlsx", "件名", "内容")
        Dim firstGroup As MosDataSet.QuestionGroupRow = dataSet.QuestionGroup.AddQuestionGroupRow(test, "プロジェクト 1", 1)
        Dim secondGroup As MosDataSet.QuestionGroupRow = dataSet.QuestionGroup.AddQuestionGroupRow(test, "プロジェクト 2", 2)
        Dim cells As MosDataSet.GenreRow = dataSet.Genre.AddGenreRow("セル", 1)
        Dim charts As MosDataSet.GenreRow = dataSet.Genre.AddGenreRow("グラフ", 2)

        Dim first As MosDataSet.QuestionRow = dataSet.Question.AddQuestionRow(test, firstGroup, cells, 1)
        dataSet.QuestionTask.AddQuestionTaskRow(first, 1, "売上表", "セル A1 に入力する", 1)
        dataSet.QuestionTask.AddQuestionTaskRow(first, 2, "", "太字にする", 2)
        Dim second As MosDataSet.QuestionRow = dataSet.Question.AddQuestionRow(test, firstGroup, charts, 2)
        dataSet.QuestionTask.AddQuestionTaskRow(second, 1, "グラフ", "グラフを作成する", 1)
        dataSet.QuestionTask.AddQuestionTaskRow(second, 2, "", "縦棒グラフにする", 2)
        Dim third As MosDataSet.QuestionRow = dataSet.Question.AddQuestionRow(test, secondGroup, cells, 3)
        dataSet.QuestionTask.AddQuestionTaskRow(third, 1, "集計表", "合計を求める", 1)
        dataSet.QuestionTask.AddQuestionTaskRow(third, 2, "", "SUM 関数を使う", 2)

        Dim result As MosDataSet.TestResultRow = dataSet.TestResult.AddTestResultRow(test, False, New Date(2026, 12, 1), 650, TimeSpan.FromMinutes(30), Nothing, Nothing)
        dataSet.TestResultDetail.AddTestResultDetailRow(result, 1, first, True)
        ' The second question has two parts and one of them failed.
        dataSet.TestResultDetail.AddTestResultDetailRow(result, 2, second, True)
        dataSet.TestResultDetail.AddTestResultDetailRow(result, 3, second, False)
        dataSet.TestResultDetail.AddTestResultDetailRow(result, 4, third, True)
        testResultId = result.TestResultId
        Return dataSet
    End Function

    Private Shared Function FindControl(Of T As Control)(parent As Control, name As String) As T
        For Each child As Control In parent.Controls
            If child.Name = name Then Return DirectCast(child, T)
            Dim found As T = FindControl(Of T)(child, name)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub DetailPanelShowsTheQuestionsAndPointsOfAStoredResult()
        ProgramThread.Run(
            Sub()
                AssemblyUtility.ProgramAssembly = GetType(ResultPanelTests).Assembly
                Dim testResultId As Integer
                Dim dataSet As MosDataSet = NewResultDataSet(testResultId)

                Using form As New Form()
                    Dim panel As New TestResultDetailPanel()
                    form.Controls.Add(panel)
                    ' Bound before the form is shown: under Mono a grid rebound after its handle exists
                    ' loses its column bindings.
                    panel.DataSource = dataSet
                    panel.TestResultId = testResultId
                    form.Show()
                    Application.DoEvents()

                    Dim grid As DataGridView = FindControl(Of DataGridView)(panel, "ResultDataGridView")
                    Dim rows As List(Of DataRow) = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(row) DirectCast(row.DataBoundItem, DataRowView).Row).ToList()
                    ' A group row before each group, then one numbered row per question.
                    Assert.Equal(5, rows.Count)
                    Assert.Equal("プロジェクト 1", rows(0)("QuestionTargetName"))
                    Assert.Equal(DBNull.Value, rows(0)("TestResultDetailId"))
                    Assert.Equal(1, rows(1)("Number"))
                    Assert.Equal(True, rows(1)("Result"))
                    Assert.Equal("太字にする", rows(1)("QuestionContent"))
                    Assert.Equal(2, rows(2)("Number"))
                    Assert.Equal(False, rows(2)("Result"))
                    Assert.Equal("プロジェクト 2", rows(3)("QuestionTargetName"))
                    Assert.Equal(3, rows(4)("Number"))
                    Assert.Equal(dataSet.TestResultDetail.Last().TestResultDetailId, rows(4)("TestResultDetailId"))

                    Assert.Equal("650", FindControl(Of Label)(panel, "ResultPointLabel").Text)
                    Assert.Equal(650, FindControl(Of PointBar)(panel, "ResultPointBar").Value)

                    ' One bar per genre: both cell questions right, the chart question wrong.
                    Dim bars As Dictionary(Of String, SectionBar) = FindControl(Of SectionPanel)(panel, "ResultSectionPanel").Controls.OfType(Of SectionBar)().ToDictionary(Function(bar) bar.SkillName)
                    Assert.Equal(2, bars("セル").Value)
                    Assert.Equal(2, bars("セル").MaxValue)
                    Assert.Equal(0, bars("グラフ").Value)
                    Assert.Equal(1, bars("グラフ").MaxValue)
                End Using
            End Sub)
    End Sub

    ''' <summary>
    ''' The stand-in support site's folder (stubs/SupportSite/site) as a file URL.
    ''' </summary>
    Private Shared Function StandInSupportSiteUrl() As String
        Dim folder As New DirectoryInfo(Path.GetDirectoryName(New Uri(GetType(ResultPanelTests).Assembly.CodeBase).LocalPath))
        Do Until Directory.Exists(Path.Combine(folder.FullName, "stubs", "SupportSite", "site"))
            folder = folder.Parent
        Loop
        Return New Uri(Path.Combine(folder.FullName, "stubs", "SupportSite", "site") & Path.DirectorySeparatorChar).AbsoluteUri
    End Function

    <Fact>
    Public Sub UpdateManagerKeepsOnlyNewerUpdatesAndHasNoneWhenTheSiteCannotBeReached()
        ProgramThread.Run(
            Sub()
                AssemblyUtility.ProgramAssembly = GetType(ResultPanelTests).Assembly
                Dim changes As Integer = 0
                Dim handler As UpdateManager.UpdateInfoChangedEventHandler = Sub(sender, e) changes += 1
                AddHandler UpdateManager.Instance.UpdateInfoChanged, handler
                Try
                    SettingUtility.Instance.LastUpdateVersion = "5.00.1100.00"
                    My.Resources.SupportSiteUrl = StandInSupportSiteUrl()
                    UpdateManager.Instance.ReloadUpdateInfoBySupportSite()
                    Assert.Equal({"5.00.1200.00"}, UpdateManager.Instance.UpdateInfo.UpdateInfo.Select(Function(row) row.Version).ToArray())
                    Assert.Equal(1, changes)

                    ' A local port that nobody listens on.
                    Dim listener As New TcpListener(IPAddress.Loopback, 0)
                    listener.Start()
                    Dim port As Integer = DirectCast(listener.LocalEndpoint, IPEndPoint).Port
                    listener.Stop()
                    My.Resources.SupportSiteUrl = String.Format("http://127.0.0.1:{0}/", port)
                    UpdateManager.Instance.ReloadUpdateInfoBySupportSite()
                    Assert.Null(UpdateManager.Instance.UpdateInfo)
                    Assert.Equal(2, changes)
                Finally
                    RemoveHandler UpdateManager.Instance.UpdateInfoChanged, handler
                    SettingUtility.Instance.LastUpdateVersion = Nothing
                End Try
            End Sub)
    End Sub

End Class

Namespace My.Resources

    ''' <summary>
    ''' The program resources Core reads through AssemblyUtility, with the test assembly as the
    ''' program.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property CourseName As String = "Excel 2013"
        Friend Property MovieFileNameFormat As String = "not supported"
        Friend ReadOnly Property BaseSubColor As String = "#6FAE8C"
        Friend ReadOnly Property BaseSubColorForWhiteLight As String = "#E3F1E9"
        Friend ReadOnly Property FullPoint As String = "1000"
        Friend ReadOnly Property SuccessPoint As String = "700"
        Friend Property SupportSiteUrl As String = "http://127.0.0.1/"
    End Module

End Namespace
