''' <summary>
''' The results data set as the program keeps it: saved by DataSetUtility.SaveResultDataSet and
''' merged into the workbook data set by DataSetUtility.GetDataSet.
''' </summary>
Public Class DataSetTests

    ''' <summary>
    ''' Writes a one-test workbook beside the executable, named after the namespace, and points the
    ''' result save path at a new empty folder, so no earlier run's results are read back.
    ''' </summary>
    Private Shared Sub PrepareWorkbook()
        AssemblyUtility.ProgramAssembly = GetType(DataSetTests).Assembly
        Dim workbook As New MosDataSet()
        Dim test As MosDataSet.TestRow = workbook.Test.AddTestRow("模擬テスト 1", 1, False, 1, "Real.xlsx", "件名", "内容")
        workbook.Question.AddQuestionRow(test, workbook.QuestionGroup.AddQuestionGroupRow(test, "プロジェクト 1", 1), workbook.Genre.AddGenreRow("セル", 1), 1)
        workbook.WriteXml(Path.Combine(Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), AssemblyUtility.GetNamespace() & ".dat"))
        Dim resultFolder As String = Path.Combine(Path.GetTempPath(), "mos-results-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(resultFolder)
        SettingUtility.Instance.ResultDatSavePath = resultFolder
    End Sub

    <Fact>
    Public Sub SavedResultsAreMergedIntoTheWorkbookAndAnUnreadableFileIsDiscarded()
        ProgramThread.Run(
            Sub()
                PrepareWorkbook()
                Dim dataSet As MosDataSet = DataSetUtility.GetDataSet()
                ' The new folder holds no results yet.
                Assert.Equal(0, dataSet.TestResult.Count)

                Dim result As MosDataSet.TestResultRow = dataSet.TestResult.AddTestResultRow(dataSet.Test(0), True, New Date(2026, 12, 1), 800, TimeSpan.FromMinutes(20), Nothing, Nothing)
                dataSet.TestResultDetail.AddTestResultDetailRow(result, 1, dataSet.Question(0), True)
                ' Saving reports success with True.
                Assert.True(DataSetUtility.SaveResultDataSet(dataSet))

                Dim reloaded As MosDataSet = DataSetUtility.GetDataSet()
                ' Merging the results must not add a second copy of the workbook's test.
                Assert.Equal(1, reloaded.Test.Count)
                Assert.Equal(800, reloaded.TestResult.Single().Point)
                ' Assert.Same requires the loaded result rows to point at the reloaded workbook's
                ' own question and test rows.
                Assert.Same(reloaded.Question(0), reloaded.TestResultDetail.Single().QuestionRow)
                Assert.Same(reloaded.Test(0), reloaded.TestResult.Single().TestRow)

                ' Text that isn't a data set is expected to be dropped: GetDataSet returns no
                ' results and deletes the file.
                File.WriteAllText(FileUtility.ResultDataPath, "not a data set")
                Dim afterDamage As MosDataSet = DataSetUtility.GetDataSet()
                Assert.Equal(0, afterDamage.TestResult.Count)
                Assert.False(File.Exists(FileUtility.ResultDataPath))
            End Sub)
    End Sub

End Class
