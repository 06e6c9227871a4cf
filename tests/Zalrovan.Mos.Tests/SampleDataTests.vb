''' <summary>
''' The sample data each program ships in its build output (its .dat and its Files folder), read
''' as the program reads it beside the executable: the data set loads, the instructions, answer
''' and result images pages are written, and each question's verifiers pass on its answer document and
''' fail on its practice document (practice), and pass on the last answer document and fail on the
''' untouched real-mode document (real).
''' </summary>
Public Class SampleDataTests

    ''' <summary>The build output of the program in projectFolder, built as this test's (bin\{Configuration}\{TargetFramework}).</summary>
    Private Shared Function ProgramOutput(projectFolder As String) As String
        ' Three parents up from the test's output folder is the test project folder, so the part
        ' of the path after it is the output path (bin\{Configuration}\{TargetFramework}). For
        ' example, ...\tests\Zalrovan.Mos.Tests\bin\Debug\net48 gives bin\Debug\net48.
        Dim testOutput As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim testProject As DirectoryInfo = testOutput.Parent.Parent.Parent
        Dim outputPath As String = testOutput.FullName.Substring(testProject.FullName.Length).TrimStart(Path.DirectorySeparatorChar)
        ' Two parents up from the test project is the folder holding tests and src, so the same
        ' output path is applied to src\{projectFolder}.
        Return Path.Combine(testProject.Parent.Parent.FullName, "src", projectFolder, outputPath)
    End Function

    ''' <summary>Copies the program's .dat and Files beside the executable, replacing the Test{Sort} folders there.</summary>
    Private Shared Sub CopyBesideTheExecutable(programOutput As String)
        Dim executableFolder As String = Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath)
        ' The .dat name comes from the program namespace, so AssemblyUtility.ProgramAssembly must
        ' already be set to the program under test.
        Dim dataFileName As String = AssemblyUtility.GetNamespace() & ".dat"
        File.Copy(Path.Combine(programOutput, dataFileName), Path.Combine(executableFolder, dataFileName), True)

        Dim source As String = Path.Combine(programOutput, "Files")
        ' Test folders are removed before copying, so files left from another program's sample
        ' cannot stay mixed in. A nested Test folder may already be gone with its parent, which
        ' the Exists check allows for.
        For Each folder As String In Directory.GetDirectories(source, "Test*", SearchOption.AllDirectories)
            ' Cutting source.Length + 1 characters removes the source folder and its separator,
            ' leaving the path relative to Files.
            Dim target As String = Path.Combine(executableFolder, "Files", folder.Substring(source.Length + 1))
            If Directory.Exists(target) Then Directory.Delete(target, True)
        Next
        For Each sourceFile As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(executableFolder, "Files", sourceFile.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(sourceFile, target, True)
        Next
    End Sub

    ''' <summary>Marks a copy of document, open in its Office manager as the user's work file.</summary>
    Private Shared Function Mark(verifier As AbstractVerifier, question As MosDataSet.QuestionRow, document As FileInfo, mode As TestMode) As Boolean
        Assert.NotNull(document)
        ' The document is copied to a temp file with a fresh name, so the sample file is never the
        ' one opened and marked. It keeps its extension because the manager is chosen by file
        ' name.
        Dim workFile As String = Path.Combine(Path.GetTempPath(), "mos-sample-" & Guid.NewGuid().ToString("N") & document.Extension)
        document.CopyTo(workFile)
        OfficeManagerFactory.GetManagerByFileName(Path.GetFileName(workFile)).Open(workFile)
        Try
            Return verifier.isSuccess(question, New FileInfo(workFile), mode)
        Finally
            ' Quitting in Finally closes the Office manager even when the verifier throws, so the
            ' next Mark opens its copy fresh.
            OfficeManagerFactory.Quit()
        End Try
    End Function

    <Theory>
    <InlineData("Zalrovan.Mos.Excel2013", GetType(Zalrovan.Mos.Excel2013.Verifier3_01_01))>
    <InlineData("Zalrovan.Mos.Word2013", GetType(Zalrovan.Mos.Word2013.Verifier2_01_01))>
    <InlineData("Zalrovan.Mos.Word2013Ex", GetType(Zalrovan.Mos.Word2013Ex.Verifier6_01_01))>
    Public Sub TheSampleMarksItsAnswersRightAndItsStartingDocumentsWrong(projectFolder As String, programType As Type)
        ProgramThread.Run(
            Sub()
                ' This must come first: the settings, the .dat name and the data set below all
                ' depend on the program assembly.
                AssemblyUtility.ProgramAssembly = programType.Assembly
                ' Each run writes its results to a new, empty temp folder.
                SettingUtility.Instance.ResultDatSavePath = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "mos-results-" & Guid.NewGuid().ToString("N"))).FullName
                CopyBesideTheExecutable(ProgramOutput(projectFolder))

                Dim data As MosDataSet = DataSetUtility.GetDataSet()
                Assert.NotEmpty(data.Test)
                For Each test As MosDataSet.TestRow In data.Test
                    Dim questions As MosDataSet.QuestionRow() = test.GetQuestionRows()
                    ' Each test must have at least two questions.
                    Assert.True(questions.Length >= 2)
                    InstructionUtility.OutputHtmlReal(data, test.TestId)
                    TestManager.Instance.DataSource = data

                    ' The real-mode document and the last answer are fixed per test and shared by
                    ' every question's real-mode checks.
                    Dim realDocument As FileInfo = FileUtility.GetTestFileInfo(test)
                    Dim lastAnswer As FileInfo = FileUtility.GetLastAnswerFileInfo(questions(0))
                    For Each question As MosDataSet.QuestionRow In questions
                        TestManager.Instance.OutputAnswerMethodHtml(question)
                        ' The answer page must contain the contents of the question's first answer
                        ' method row.
                        Assert.Contains(question.GetAnswerMethodRows().First().Contents, File.ReadAllText(FileUtility.GetAnswerMethodFileInfo().FullName))

                        Dim verifiers As Dictionary(Of MosDataSet.QuestionTaskRow, AbstractVerifier) = VerifierFactory.GetVerifiers(question)
                        Assert.NotEmpty(verifiers)
                        For Each verifier As AbstractVerifier In verifiers.Values
                            Dim name As String = verifier.GetType().Name
                            ' Each verifier must pass on the answer and fail on the practice
                            ' document, then pass on the last answer and fail on the untouched
                            ' real document. Each assert message names the verifier and the case.
                            Assert.True(Mark(verifier, question, FileUtility.GetAnswerFileInfo(question), TestMode.Practice), name & ", answer")
                            Assert.False(Mark(verifier, question, FileUtility.GetQuestionFileInfo(question), TestMode.Practice), name & ", practice")
                            Assert.True(Mark(verifier, question, lastAnswer, TestMode.Real), name & ", last answer")
                            Assert.False(Mark(verifier, question, realDocument, TestMode.Real), name & ", real")
                        Next
                    Next

                    ' A result row for the test gives the result images page its source.
                    Dim result As MosDataSet.TestResultRow = data.TestResult.AddTestResultRow(test, True, Date.Now, 1000, TimeSpan.Zero, Nothing, Nothing)
                    FileUtility.OutputResultImagesHtml(DataSetUtility.GetResultImageDataSet(data, result))
                    Dim resultImagesHtml As String = File.ReadAllText(FileUtility.GetResultImagesFileInfo().FullName)
                    Dim images As List(Of FileInfo) = FileUtility.GetResultImageFiles(test)
                    Assert.NotEmpty(images)
                    For Each image As FileInfo In images
                        Assert.True(image.Exists, image.Name)
                        ' Each image must be linked by its path under the test's Sort, for example
                        ' Sort 3 and a.png give ResultImages/Test3/a.png.
                        Assert.Contains(String.Format("ResultImages/Test{0}/{1}", test.Sort, image.Name), resultImagesHtml)
                    Next
                Next
            End Sub)
    End Sub

End Class
