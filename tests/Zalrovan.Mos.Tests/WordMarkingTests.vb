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
        Using document As WordprocessingDocument = WordprocessingDocument.Create(path, WordprocessingDocumentType.Document)
            Dim main As MainDocumentPart = document.AddMainDocumentPart()
            main.Document = New Document(New Body())
            body(main.Document.Body)
            If settings IsNot Nothing Then
                main.AddNewPart(Of DocumentSettingsPart)().Settings = settings
            End If
        End Using
        Return path
    End Function

    Private Shared Function TempFile() As String
        Return Path.Combine(Path.GetTempPath(), "mos-word-" & Guid.NewGuid().ToString("N") & ".docx")
    End Function

    Private Shared Function NewParagraph(text As String, ParamArray before As OpenXmlElement()) As Paragraph
        Dim run As New Run()
        run.Append(before)
        run.Append(New Text(text))
        Return New Paragraph(run)
    End Function

    ''' <summary>
    ''' Marks work with the program's verifier Verifier{sort}_{number}_01, the model answer built by
    ''' answer and the Word view changed by view before the save.
    ''' </summary>
    Private Shared Function Mark(program As Assembly, sort As Integer, number As Integer, answer As Action(Of Body), work As Action(Of Body),
                                 Optional answerSettings As Settings = Nothing, Optional workSettings As Settings = Nothing, Optional view As Action(Of Word15Manager) = Nothing) As Boolean
        Dim result As Boolean
        ProgramThread.Run(
            Sub()
                AssemblyUtility.ProgramAssembly = program
                Dim data As New MosDataSet()
                Dim test As MosDataSet.TestRow = data.Test.AddTestRow("模擬テスト", sort, False, 1, "Real.docx", "件名", "内容")
                Dim question As MosDataSet.QuestionRow = data.Question.AddQuestionRow(test, data.QuestionGroup.AddQuestionGroupRow(test, "プロジェクト 1", 1), data.Genre.AddGenreRow("文書", 1), number)
                data.QuestionTask.AddQuestionTaskRow(question, 1, "対象", "タスク", 1)

                Dim answerFolder As String = Path.Combine(Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), "Files", "Answer", "Test" & sort)
                Directory.CreateDirectory(answerFolder)
                CreateDocument(Path.Combine(answerFolder, String.Format("w{0:00}-{1:00}.docx", sort, number)), answer, answerSettings)

                Dim workFile As String = CreateDocument(TempFile(), work, workSettings)
                Dim manager As Word15Manager = Word15Manager.Instance
                manager.Open(workFile)
                If view IsNot Nothing Then
                    view(manager)
                End If
                manager.Save(workFile)

                Dim verifier As AbstractVerifier = VerifierFactory.GetVerifiers(question).Values.Single()
                result = verifier.isSuccess(question, New FileInfo(workFile), TestMode.Practice)
                OfficeManagerFactory.Quit()
            End Sub)
        Return result
    End Function

    Private Shared ReadOnly Word2013Program As Assembly = GetType(Word2013.Verifier5_35_01).Assembly
    Private Shared ReadOnly Word2013ExProgram As Assembly = GetType(Word2013Ex.Verifier4_09_01).Assembly

    <Fact>
    Public Sub Word2013ColumnBreakBeforeTheHeading()
        Dim done As Action(Of Body) = Sub(b) b.Append(NewParagraph("猫の身体"), NewParagraph("鼻とひげ", New Break() With {.Type = BreakValues.Column}))
        Dim untouched As Action(Of Body) = Sub(b) b.Append(NewParagraph("猫の身体"), NewParagraph("鼻とひげ"))
        Assert.True(Mark(Word2013Program, 5, 35, done, done))
        Assert.False(Mark(Word2013Program, 5, 35, done, untouched))
    End Sub

    <Fact>
    Public Sub Word2013PageMarginsOfTheModelAnswer()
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
        Assert.True(Mark(Word2013Program, 3, 22, table, table))
        Assert.False(Mark(Word2013Program, 3, 22, table, untouched))
    End Sub

    <Fact>
    Public Sub Word2013ZoomFromTheLastStatusOfWord()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("トマト"))
        Assert.True(Mark(Word2013Program, 2, 36, document, document, view:=Sub(manager) manager.Application.ActiveWindow.View.Zoom.Percentage = 120))
        Assert.False(Mark(Word2013Program, 2, 36, document, document))
    End Sub

    <Fact>
    Public Sub Word2013ExReplacedText()
        Dim done As Action(Of Body) = Sub(b) b.Append(NewParagraph("スパークリング・ワインは冷やして飲みます。"))
        Dim untouched As Action(Of Body) = Sub(b) b.Append(NewParagraph("スパークリングワインは冷やして飲みます。"))
        Assert.True(Mark(Word2013ExProgram, 4, 9, done, done))
        Assert.False(Mark(Word2013ExProgram, 4, 9, done, untouched))
    End Sub

    <Fact>
    Public Sub Word2013ExFormattingRestrictedLikeTheModelAnswer()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("商品名"))
        Dim restricted As Func(Of Settings) =
            Function() New Settings(New DocumentProtection() With {.Edit = DocumentProtectionValues.ReadOnly, .Formatting = True, .Enforcement = True}, New StyleLockThemesPart())
        Assert.True(Mark(Word2013ExProgram, 2, 10, document, document, restricted(), restricted()))
        Assert.False(Mark(Word2013ExProgram, 2, 10, document, document, restricted(), New Settings()))
    End Sub

    <Fact>
    Public Sub Word2013ExCommentsHiddenInTheLastStatusOfWord()
        Dim document As Action(Of Body) = Sub(b) b.Append(NewParagraph("ワイン"))
        Assert.True(Mark(Word2013ExProgram, 5, 3, document, document, view:=Sub(manager) manager.Application.ActiveWindow.View.ShowComments = False))
        Assert.False(Mark(Word2013ExProgram, 5, 3, document, document))
    End Sub

End Class
