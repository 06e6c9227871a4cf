Imports System.Reflection
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Word2013 = Zalrovan.Mos.Word2013
Imports Word2013Ex = Zalrovan.Mos.Word2013Ex

''' <summary>
''' The Word courses mark a saved document as the program does: the verifier comes from
''' VerifierFactory, the model answer from the program's answer folder, and isSuccess runs in
''' practice mode after the Word manager has opened and saved the work file. A document where the
''' task is done passes; the untouched practice document fails.
''' </summary>
Public Class WordMarkingTests

    ''' <summary>Writes a .docx with the body built by body and, if given, a settings part.</summary>
    Private Shared Function CreateDocument(path As String, body As Action(Of Body), Optional settings As Settings = Nothing) As String
        ' The document is written and closed when the Using ends, so Word15Manager can open the
        ' file afterward.
        Using document As WordprocessingDocument = WordprocessingDocument.Create(path, WordprocessingDocumentType.Document)
            Dim main As MainDocumentPart = document.AddMainDocumentPart()
            main.Document = New Document(New Body())
            body(main.Document.Body)
            If settings IsNot Nothing Then
                ' The settings part is added only when given, so documents without it stand for
                ' ones saved with no settings.
                main.AddNewPart(Of DocumentSettingsPart)().Settings = settings
            End If
        End Using
        ' The path is returned so that a caller can create and use the file in one expression.
        Return path
    End Function

    ''' <summary>
    ''' Writes a Normal.dotm whose VBA project (vbaProject.bin, a compound file) holds the module
    ''' NewMacros with the code given, as MS-OVBA lays it out: the dir stream names the module and
    ''' where its source starts; both are in code page 932, compressed as one chunk of literal tokens.
    ''' </summary>
    Private Shared Sub WriteNormalTemplate(path As String, code As String)
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        Dim dir As New MemoryStream()
        ' Each dir record is a 2-byte id, a 4-byte length and then the data, all little-endian as
        ' BitConverter writes them on this platform.
        Dim record As Action(Of Integer, Byte()) =
            Sub(id, data)
                dir.Write(BitConverter.GetBytes(CUShort(id)), 0, 2)
                dir.Write(BitConverter.GetBytes(data.Length), 0, 4)
                dir.Write(data, 0, data.Length)
            End Sub
        record(&H3, BitConverter.GetBytes(CUShort(932)))
        record(&HF, BitConverter.GetBytes(CUShort(1)))
        record(&H19, sjis.GetBytes("NewMacros"))
        record(&H1A, sjis.GetBytes("NewMacros"))
        record(&H32, System.Text.Encoding.Unicode.GetBytes("NewMacros"))
        record(&H31, BitConverter.GetBytes(0))
        record(&H2B, New Byte() {})
        record(&H10, New Byte() {})
        ' After a signature byte 1, the chunk header carries chunk.Count - 1 in its low bits. In
        ' the chunk, each group of up to eight bytes follows a flag byte of 0. For example, 20
        ' bytes give groups of 8, 8 and 4, so the chunk has 23 bytes and the header carries 22.
        Dim compressed As Func(Of Byte(), Byte()) =
            Function(data)
                Dim chunk As New List(Of Byte)
                For i As Integer = 0 To data.Length - 1 Step 8
                    chunk.Add(0)
                    chunk.AddRange(data.Skip(i).Take(8))
                Next
                Return New Byte() {1}.Concat(BitConverter.GetBytes(CUShort(&HB000 Or (chunk.Count - 1)))).Concat(chunk).ToArray()
            End Function

        ' The VBA storage is built in a memory stream that LeaveOpen keeps open after the compound
        ' file is closed, and only then is it fed into the template.
        Using template As WordprocessingDocument = WordprocessingDocument.Create(path, WordprocessingDocumentType.MacroEnabledTemplate), project As New MemoryStream()
            Dim main As MainDocumentPart = template.AddMainDocumentPart()
            main.Document = New Document(New Body())
            Using root As OpenMcdf.RootStorage = OpenMcdf.RootStorage.Create(project, OpenMcdf.Version.V3, OpenMcdf.StorageModeFlags.LeaveOpen)
                Dim vba As OpenMcdf.Storage = root.CreateStorage("VBA")
                ' The dir stream names the module, and the NewMacros stream holds the source,
                ' headed by the Attribute VB_Name line and encoded in code page 932.
                For Each stream As KeyValuePair(Of String, Byte()) In {New KeyValuePair(Of String, Byte())("dir", dir.ToArray()),
                                                                       New KeyValuePair(Of String, Byte())("NewMacros", sjis.GetBytes("Attribute VB_Name = ""NewMacros""" & vbCrLf & code & vbCrLf))}
                    Using written As Stream = vba.CreateStream(stream.Key)
                        Dim data As Byte() = compressed(stream.Value)
                        written.Write(data, 0, data.Length)
                    End Using
                Next
            End Using
            ' The stream is rewound because writing the compound file left its position at the
            ' end, and FeedData reads from the current position.
            project.Position = 0
            main.AddNewPart(Of VbaProjectPart)().FeedData(project)
        End Using
    End Sub

    Private Shared Function TempFile() As String
        ' The Guid in N format gives 32 hex digits, so each call gets its own work file.
        Return Path.Combine(Path.GetTempPath(), "mos-word-" & Guid.NewGuid().ToString("N") & ".docx")
    End Function

    Private Shared Function NewParagraph(text As String, ParamArray before As OpenXmlElement()) As Paragraph
        Dim run As New Run()
        ' The elements passed in go into the run before its text, so run properties come first and
        ' a break comes ahead of the text it separates.
        run.Append(before)
        run.Append(New Text(text))
        Return New Paragraph(run)
    End Function

    ''' <summary>
    ''' Marks work with the program's verifier Verifier{sort}_{number}_01, the model answer built by
    ''' answer and the Word view changed by view before the save, in practice mode unless mode is given.
    ''' </summary>
    Private Shared Function Mark(program As Assembly, sort As Integer, number As Integer, answer As Action(Of Body), work As Action(Of Body),
                                 Optional answerSettings As Settings = Nothing, Optional workSettings As Settings = Nothing, Optional view As Action(Of Word15Manager) = Nothing,
                                 Optional mode As TestMode = TestMode.Practice) As Boolean
        Dim result As Boolean
        ProgramThread.Run(
            Sub()
                ' VerifierFactory and the answer folder are looked up through this assembly, so
                ' each call can mark against a different Word program.
                AssemblyUtility.ProgramAssembly = program
                Dim data As New MosDataSet()
                Dim test As MosDataSet.TestRow = data.Test.AddTestRow("模擬テスト", sort, False, 1, "Real.docx", "件名", "内容")
                Dim question As MosDataSet.QuestionRow = data.Question.AddQuestionRow(test, data.QuestionGroup.AddQuestionGroupRow(test, "プロジェクト 1", 1), data.Genre.AddGenreRow("文書", 1), number)
                data.QuestionTask.AddQuestionTaskRow(question, 1, "対象", "タスク", 1)

                ' The model answer is written where the program looks for it. With sort 5 and
                ' number 35 the file is Files\Answer\Test5\w05-35.docx.
                Dim answerFolder As String = Path.Combine(Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), "Files", "Answer", "Test" & sort)
                Directory.CreateDirectory(answerFolder)
                CreateDocument(Path.Combine(answerFolder, String.Format("w{0:00}-{1:00}.docx", sort, number)), answer, answerSettings)

                Dim workFile As String = CreateDocument(TempFile(), work, workSettings)
                Dim manager As Word15Manager = Word15Manager.Instance
                ' Word opens and saves the work file first, so settings the verifier reads reflect
                ' Word's last state, including view changes made by the view callback.
                manager.Open(workFile)
                If view IsNot Nothing Then
                    view(manager)
                End If
                manager.Save(workFile)

                ' Single fails the test unless the question has exactly one verifier.
                Dim verifier As AbstractVerifier = VerifierFactory.GetVerifiers(question).Values.Single()
                ' result is set inside the program thread and read after Run returns; Run waits
                ' for the body, so the value is already there.
                result = verifier.isSuccess(question, New FileInfo(workFile), mode)
                ' Quitting Word after each mark keeps one call's open document from affecting the
                ' next call.
                OfficeManagerFactory.Quit()
            End Sub)
        Return result
    End Function

    ''' <summary>
    ''' A type from each program finds its assembly; Mark hands it to AssemblyUtility.
    ''' </summary>
    Private Shared ReadOnly Word2013Program As Assembly = GetType(Word2013.Verifier5_35_01).Assembly
    Private Shared ReadOnly Word2013ExProgram As Assembly = GetType(Word2013Ex.Verifier4_09_01).Assembly

    <Fact>
    Public Sub Word2013ColumnBreakBeforeTheHeading()
        ' The done document has a column break at the start of the second paragraph's run, ahead
        ' of 鼻とひげ.
        Dim done As Action(Of Body) = Sub(b) b.Append(NewParagraph("猫の身体"), NewParagraph("鼻とひげ", New Break() With {.Type = BreakValues.Column}))
        Dim untouched As Action(Of Body) = Sub(b) b.Append(NewParagraph("猫の身体"), NewParagraph("鼻とひげ"))
        Assert.True(Mark(Word2013Program, 5, 35, done, done))
        Assert.False(Mark(Word2013Program, 5, 35, done, untouched))
    End Sub

    <Fact>
    Public Sub Word2013PageBreakBeforeTheStatementBesideALineBreak()
        ' 3-17: one page break puts 請求明細書 on a new page; a line break (Shift+Enter) elsewhere is no page break.
        Dim done As Action(Of Body) = Sub(b) b.Append(NewParagraph("請求書", New Break()), NewParagraph("", New Break() With {.Type = BreakValues.Page}), NewParagraph("請求明細書", New LastRenderedPageBreak()))
        Dim untouched As Action(Of Body) = Sub(b) b.Append(NewParagraph("請求書", New Break()), NewParagraph("請求明細書"))
        Assert.True(Mark(Word2013Program, 3, 17, done, done))
        Assert.False(Mark(Word2013Program, 3, 17, done, untouched))
    End Sub

    <Fact>
    Public Sub Word2013PageMarginsOfTheModelAnswer()
        ' margins(side) builds the same document with left and right margins of side twips; 1080
        ' matches the model answer and 1701 does not.
        Dim margins As Func(Of UInt32, Action(Of Body)) =
            Function(side) Sub(b) b.Append(NewParagraph("トマト"), New SectionProperties(New PageMargin() With {.Top = 1440, .Bottom = 1440, .Left = side, .Right = side}))
        Assert.True(Mark(Word2013Program, 1, 5, margins(1080UI), margins(1080UI)))
        Assert.False(Mark(Word2013Program, 1, 5, margins(1080UI), margins(1701UI)))
    End Sub

    <Fact>
    Public Sub Word2013TableLikeTheModelAnswer()
        Dim cell As Func(Of String, TableCell) =
            Function(text) New TableCell(New TableCellProperties(New TableCellWidth() With {.Type = TableWidthUnitValues.Pct, .Width = "2500"}), NewParagraph(text))
        Dim table As Action(Of Body) =
            Sub(b) b.Append(NewParagraph("商品一覧"), New Table(
                New TableRow(cell("商品名"), cell("価格")),
                New TableRow(cell("トマト"), cell("200"))))
        Dim untouched As Action(Of Body) = Sub(b) b.Append(NewParagraph("商品一覧"), NewParagraph("商品名" & vbTab & "価格"), NewParagraph("トマト" & vbTab & "200"))
        ' The untouched version has the same text separated by tabs but no table, and it fails.
        Assert.True(Mark(Word2013Program, 3, 22, table, table))
        Assert.False(Mark(Word2013Program, 3, 22, table, untouched))
    End Sub

    <Fact>
    Public Sub Word2013RealParagraphsConvertedIntoOneTable()
        ' 7-02 in real mode: the six paragraphs stand in one table of two columns; left as
        ' paragraphs, with no table, they fail.
        Dim texts As String() = {"1.準備", "同じゲージになるように調整する", "2.パーツを編む", "前身ごろ、後ろ身ごろ、両そでをそれぞれ編む", "3.パーツを綴じる", "肩、脇、そでをつなげて、仕上げをする"}
        ' Row i holds texts(2 * i) and texts(2 * i + 1); for i = 1, that is 2.パーツを編む beside its
        ' description.
        Dim table As Action(Of Body) = Sub(b) b.Append(New Table(Enumerable.Range(0, 3).Select(Function(i) New TableRow(New TableCell(NewParagraph(texts(2 * i))), New TableCell(NewParagraph(texts(2 * i + 1))))).ToArray()))
        Dim untouched As Action(Of Body) = Sub(b) b.Append(texts.Select(Function(text) NewParagraph(text)).ToArray())
        Assert.True(Mark(Word2013Program, 7, 2, table, table, mode:=TestMode.Real))
        Assert.False(Mark(Word2013Program, 7, 2, table, untouched, mode:=TestMode.Real))
    End Sub

    <Fact>
    Public Sub Word2013ZoomFromTheLastStatusOfWord()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("トマト"))
        ' The view callback sets Word's zoom to 120 before the save; without it the same document
        ' fails, so the zoom being checked is Word's last state.
        Assert.True(Mark(Word2013Program, 2, 36, document, document, view:=Sub(manager) manager.Application.ActiveWindow.View.Zoom.Percentage = 120))
        Assert.False(Mark(Word2013Program, 2, 36, document, document))
    End Sub

    ''' <summary>
    ''' Runs test with the path of the Normal template. Word keeps it under the roaming folder,
    ''' which Mono takes from XDG_CONFIG_HOME; a folder of the test's own keeps the user's files out of it.
    ''' </summary>
    Private Shared Sub WithNormalTemplate(test As Action(Of String))
        Dim previousConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' A new roaming folder for each call, so the Normal template of one test does not carry
        ' over into another.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "mos-roaming-" & Guid.NewGuid().ToString("N")))
        Try
            ' Read after the variable is set, so the path points into the test's own folder; the
            ' folder is created so the template can be written there.
            Dim normalDotm As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Normal.dotm")
            Directory.CreateDirectory(Path.GetDirectoryName(normalDotm))
            test(normalDotm)
        Finally
            ' Restored in Finally, so later tests resolve ApplicationData as before even when this
            ' test fails.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", previousConfigHome)
        End Try
    End Sub

    ''' <summary>
    ''' Bold text with comma emphasis marks serves as both answer and work, so only the Normal
    ''' template decides the macro question.
    ''' </summary>
    Private Shared ReadOnly MacroDone As Action(Of Body) = Sub(b) b.Append(NewParagraph("動体視力", New RunProperties(New Bold(), New Emphasis() With {.Val = EmphasisMarkValues.Comma})))

    <Fact>
    Public Sub Word2013MacroRecordedInTheNormalTemplate()
        WithNormalTemplate(
            Sub(normalDotm)
                ' Only the macro name differs between the passing template and the failing one;
                ' the code inside is the same.
                WriteNormalTemplate(normalDotm, "Sub 傍点強調()" & vbCrLf & "    Selection.Font.Bold = True" & vbCrLf & "End Sub")
                Assert.True(Mark(Word2013Program, 5, 33, MacroDone, MacroDone))
                WriteNormalTemplate(normalDotm, "Sub 太字()" & vbCrLf & "    Selection.Font.Bold = True" & vbCrLf & "End Sub")
                Assert.False(Mark(Word2013Program, 5, 33, MacroDone, MacroDone))
            End Sub)
    End Sub

    <Fact>
    Public Sub WordMarksTheRestWhenTheNormalTemplateCantBeRead()
        WithNormalTemplate(
            Sub(normalDotm)
                ' A template that is not a package: question 6-30, which is checked on the zoom,
                ' still passes, while 5-33, which is checked on the macro, fails.
                File.WriteAllText(normalDotm, "not a template")
                Assert.True(Mark(Word2013Program, 6, 30, MacroDone, MacroDone, view:=Sub(manager) manager.Application.ActiveWindow.View.Zoom.Percentage = 88))
                Assert.False(Mark(Word2013Program, 5, 33, MacroDone, MacroDone))
            End Sub)
    End Sub

    <Fact>
    Public Sub WordStateTheTesterSavedInTheDocument()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("ワイン"))
        ' The tester's save while the question runs: zoom 88 %, comments hidden and marked as
        ' final, or the document saved with Word's defaults.
        Dim saved As Func(Of Boolean, Action(Of Word15Manager)) =
            Function(done) Sub(manager)
                               ' The callback writes over the opened target file with the chosen
                               ' settings. Done gives zoom 88 and comments hidden; otherwise the
                               ' file gets zoom 100 and comments shown.
                               Dim file As String = CreateDocument(manager.TargetFile.FullName, document, New Settings(New Zoom() With {.Percent = If(done, "88", "100")}, New RevisionView() With {.Comments = Not done}))
                               ' The file is reopened for editing to add the custom property
                               ' _MarkAsFinal, set to true or false along with done.
                               Using package As WordprocessingDocument = WordprocessingDocument.Open(file, True)
                                   package.AddCustomFilePropertiesPart().Properties = New CustomProperties.Properties(
                                       New CustomProperties.CustomDocumentProperty(New VariantTypes.VTBool(If(done, "true", "false"))) With {.FormatId = "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}", .PropertyId = 2, .Name = "_MarkAsFinal"})
                               End Using
                           End Sub
        ' The same saved state decides both outcomes in each program, 6-30 in Word2013 and 5-03
        ' and 2-27 in Word2013Ex.
        Assert.True(Mark(Word2013Program, 6, 30, document, document, view:=saved(True)))
        Assert.False(Mark(Word2013Program, 6, 30, document, document, view:=saved(False)))
        Assert.True(Mark(Word2013ExProgram, 5, 3, document, document, view:=saved(True)))
        Assert.False(Mark(Word2013ExProgram, 5, 3, document, document, view:=saved(False)))
        Assert.True(Mark(Word2013ExProgram, 2, 27, document, document, view:=saved(True)))
        Assert.False(Mark(Word2013ExProgram, 2, 27, document, document, view:=saved(False)))
    End Sub

    <Fact>
    Public Sub Word2013ExReplacedText()
        ' The done text has a middle dot inserted into the word.
        Dim done As Action(Of Body) = Sub(b) b.Append(NewParagraph("スパークリング・ワインは冷やして飲みます。"))
        Dim untouched As Action(Of Body) = Sub(b) b.Append(NewParagraph("スパークリングワインは冷やして飲みます。"))
        Assert.True(Mark(Word2013ExProgram, 4, 9, done, done))
        Assert.False(Mark(Word2013ExProgram, 4, 9, done, untouched))
    End Sub

    <Fact>
    Public Sub Word2013ExFormattingRestrictedLikeTheModelAnswer()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("商品名"))
        ' A function is used so each document gets new elements; an Open XML element can belong to
        ' only one parent.
        Dim restricted As Func(Of Settings) =
            Function() New Settings(New DocumentProtection() With {.Edit = DocumentProtectionValues.ReadOnly, .Formatting = True, .Enforcement = True}, New StyleLockThemesPart())
        Assert.True(Mark(Word2013ExProgram, 2, 10, document, document, restricted(), restricted()))
        ' Settings with no protection stand for a work document in which formatting was never
        ' restricted.
        Assert.False(Mark(Word2013ExProgram, 2, 10, document, document, restricted(), New Settings()))
    End Sub

    <Fact>
    Public Sub Word2013ExCommentsHiddenInTheLastStatusOfWord()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("ワイン"))
        ' Hiding comments in Word's view before the save makes the work pass; leaving them shown
        ' makes the same document fail.
        Assert.True(Mark(Word2013ExProgram, 5, 3, document, document, view:=Sub(manager) manager.Application.ActiveWindow.View.ShowComments = False))
        Assert.False(Mark(Word2013ExProgram, 5, 3, document, document))
    End Sub

    <Fact>
    Public Sub Word2013ExAllCommentsDeletedLeaveNoCommentsPart()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("ワイン"))
        ' The document is built without a comments part, so it stands for one where every comment
        ' was deleted, and it passes.
        Assert.True(Mark(Word2013ExProgram, 6, 3, document, document))
    End Sub

End Class
