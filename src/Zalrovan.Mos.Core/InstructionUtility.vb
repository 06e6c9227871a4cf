' Builds an HTML instruction page for one test from a MosDataSet and overwrites the instructions
' file with it. OutputHtmlReal covers every question of a test, and OutputHtmlPractice covers only
' a chosen list of questions. Each builds four fragments from the format constants: menu rows, a
' header, a task table grouped by question group, and a sample-image section. These fill slots {0}
' to {3} of a base template read from a resource. Images and groups link to each other through the
' anchors sample{id} and group{id}, and a running currentGroup lets images with no group, or an
' empty group, link back to the last group that has questions.
Imports System.IO
Imports System.Text

Public Class InstructionUtility
    ''' <summary>
    ''' Menu entry: {0} is the question id, reused in the anchor question{0} that TaskLevel1Format
    ''' gives the question's first row; {1} is the question number and {2} the first task's target
    ''' name.
    ''' </summary>
    Private Const MenuRowFormat As String = _
                vbTab & vbTab & vbTab & vbTab & "    <tr><td id=""task{0}"" class=""task""><a href=""#question{0}"" onclick=""changeTab(1); return;"">{1}. {2}</a></td></tr>"

    ''' <summary>
    ''' {0} is the test's instruction subject; the link switches to tab 2, where the sample images
    ''' are.
    ''' </summary>
    Private Const HeaderFormat As String = _
                vbTab & "                <div class=""filename""><span>{0}</span>&nbsp;<a href=""#"" onclick=""changeTab(2); return false;"">サンプル画像を見る</a></div>"

    Private Const InstructionContentFormat As String = "<div>{0}</div>"

    ''' <summary>
    ''' Group header row spanning all three task-table columns, used when no image is tied to the
    ''' group.
    ''' </summary>
    Private Const GroupFormat As String = _
                vbTab & "                    <tr class=""questiongrouprow"">" & vbCrLf & _
                vbTab & "                        <td colspan=""3"">■{0}</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf

    ''' <summary>
    ''' {0} becomes the anchor group{0} that SampleFormat links back to, {1} points at the image
    ''' block sample{1}, and {2} is the group name shown.
    ''' </summary>
    Private Const GroupFormatWithImage As String = _
                vbTab & "                    <tr class=""questiongrouprow"">" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td colspan=""3""><a id=""group{0}"" href=""#sample{1}"" onclick=""changeTab(2);"">■{2}<img width=""16"" height=""16"" src=""data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAABAAAAAQCAYAAAAf8/9hAAAAAXNSR0IArs4c6QAAAARnQU1BAACxjwv8YQUAAAAJcEhZcwAADsMAAA7DAcdvqGQAAACSSURBVDhPtZNLDoAgDAU5kmfgcOw5oUdgAWGLPtMmKLR8Ekm6wDjTT4oxf56U0pFzDneUXqi5GXbOFWttExCKghEMoSiQyvbev6pQK+DSIIsxntxG3c5Q8G0DMCCex9IMGGYB3UN3iELmQN8Lw7g3Ag3Gz7QLj2wZJsE+DMF25umVVQekWart6/c482Ih6fY4gC9BN2onf5MNdQAAAABJRU5ErkJggg=="" /></a></td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf

    ''' <summary>
    ''' First row of a question: {0} names the row and the checkbox passed to change_state, {4} is
    ''' the rowspan of the checkbox and target cells, {5} the number, {2} the target and {3} the
    ''' task text.
    ''' </summary>
    Private Const TaskLevel1Format As String = _
                "                        <tr class=""questionrow"" id=""question{0}"">" & vbCrLf & _
                "                            <td class=""question nowrap checktext"" rowspan=""{4}"" > " & vbCrLf & _
                "                                <input type=""checkbox"" id=""checkbox{0}"" onclick=""change_state({0});""/>" & vbCrLf & _
                "                                <label for=""checkbox{0}"">{5}.</label>" & vbCrLf & _
                "                            </td>" & vbCrLf & _
                "                            <td class=""question texts targettext"" rowspan=""{4}"">" & vbCrLf & _
                "                                <label for=""checkbox{0}"">{2}</label>" & vbCrLf & _
                "                            </td>" & vbCrLf & _
                "                            <td class=""questiontask1"">{3}</td>" & vbCrLf & _
                "                        </tr>" & vbCrLf

    ''' <summary>
    ''' Level-2 and level-3 rows carry only the third cell, because the first two cells are spanned
    ''' from the level-1 row above.
    ''' </summary>
    Private Const TaskLevel2Format As String = _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr class=""questionrow"">" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""questiontask2"">{0}</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf

    Private Const TaskLevel3Format As String = _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<tr class=""questionrow"">" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "<td class=""questiontask3"">{0}</td>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "</tr>" & vbCrLf

    ''' <summary>
    ''' Empty full-width row written after every question to separate it from the next.
    ''' </summary>
    Private Const QuestionBreak As String = _
                "                        <tr class=""questionbreak"">" & vbCrLf & _
                "                            <td colspan=""3"">&nbsp;</td>" & vbCrLf & _
                "                        </tr>"

    ''' <summary>
    ''' Wraps the rows built from SampleListTr, SampleListTd and SampleListTrEnd into a link table;
    ''' only OutputHtmlReal uses it.
    ''' </summary>
    Private Const SampleListFormat As String = _
                vbTab & vbTab & "            <div class=""samplelist"">" & vbCrLf & _
                "                        <table>" & vbCrLf & "{0}" & vbCrLf & _
                "                        </table>" & vbCrLf & _
                vbTab & vbTab & "            </div>" & vbCrLf

    Private Const SampleListTr As String = _
                "                            <tr>" & vbCrLf

    Private Const SampleListTd As String = _
                "                                <td><a href=""#sample{0}"">{1}</a></td>" & vbCrLf

    Private Const SampleListTrEnd As String = _
                "                            </tr>" & vbCrLf

    ''' <summary>
    ''' {0} is the image id for the anchor sample{0}, {1} the group id linked back to, {2} the
    ''' caption, {3} the test's Sort value naming the folder Test{3}, and {4} the image file name.
    ''' </summary>
    Private Const SampleFormat As String = _
                vbTab & "            <div id=""sample{0}"">" & vbCrLf & _
                vbTab & "                <a href=""#group{1}"" onclick=""changeTab(1);"">{2}<img width=""16"" height=""16"" src=""data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAABAAAAAQCAYAAAAf8/9hAAAAAXNSR0IArs4c6QAAAARnQU1BAACxjwv8YQUAAAAJcEhZcwAADsMAAA7DAcdvqGQAAACSSURBVDhPtZNLDoAgDAU5kmfgcOw5oUdgAWGLPtMmKLR8Ekm6wDjTT4oxf56U0pFzDneUXqi5GXbOFWttExCKghEMoSiQyvbev6pQK+DSIIsxntxG3c5Q8G0DMCCex9IMGGYB3UN3iELmQN8Lw7g3Ag3Gz7QLj2wZJsE+DMF25umVVQekWart6/c482Ih6fY4gC9BN2onf5MNdQAAAABJRU5ErkJggg=="" /></a><br/>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<img class=""sampleimage"" src=""./ResultImages/Test{3}/{4}"" />" & vbCrLf & _
                vbTab & "            </div>" & vbCrLf

    ''' <summary>
    ''' Same block as SampleFormat, but the caption is plain text, for images that have no group
    ''' anchor to return to.
    ''' </summary>
    Private Const NoGroupSampleFormat As String = _
                vbTab & "            <div id=""sample{0}"">" & vbCrLf & _
                vbTab & "                {1}<br/>" & vbCrLf & _
                vbTab & vbTab & vbTab & vbTab & vbTab & "<img class=""sampleimage"" src=""./ResultImages/Test{2}/{3}"" />" & vbCrLf & _
                vbTab & "            </div>" & vbCrLf

    ''' <summary>
    ''' The template is read from the resource on every access and must hold slots {0} to {3}, in
    ''' the order menu, header, tasks, samples, because it is passed to String.Format.
    ''' </summary>
    Private Shared ReadOnly Property BaseFormat As String
        Get
            Return AssemblyUtility.GetResourceText(ResourceNames.InstructionBase)
        End Get
    End Property

    Private Shared ReadOnly Property OutputPath As String
        Get
            Return FileUtility.GetInstructionsFileInfo().FullName
        End Get
    End Property

    Public Shared Sub OutputHtmlReal(ByVal dataSource As MosDataSet, ByVal testId As Integer)
        Dim tRow = dataSource.Test.FindByTestId(testId)

        Dim menuRows As New StringBuilder

        ' Each question needs a task numbered 1; otherwise firstTaskRow is Nothing and reading
        ' TargetName throws.
        For Each question In tRow.GetQuestionRows().OrderBy(Function(q) q.Number)
            Dim firstTaskRow = question.GetQuestionTaskRows().Where(Function(qt) qt.Number = 1).FirstOrDefault()

            '目次行を追加する
            menuRows.AppendLine(String.Format(MenuRowFormat, question.QuestionId, question.Number, firstTaskRow.TargetName))
        Next

        Dim headerPart As New StringBuilder

        headerPart.AppendLine(String.Format(HeaderFormat, tRow.InstructionSubject))
        ' CRLF pairs become <br/> after formatting; a lone LF is left as it is.
        headerPart.AppendLine(String.Format(InstructionContentFormat, tRow.InstructionContent).Replace(vbCrLf, "<br/>"))

        Dim taskPart As New StringBuilder

        ' Groups without questions get no header or anchor in the task table, but their images
        ' still appear in the sample section below.
        For Each questionGroup In tRow.GetQuestionGroupRows().OrderBy(Function(qg) qg.Number)
            If questionGroup.GetQuestionRows().Count() = 0 Then
                Continue For
            End If

            Dim group = questionGroup

            'グループに紐づくサンプル画像を取得する
            Dim sample = tRow.GetTestResultImageRows().ToList().Where(Function(tri) Not tri.IsQuestionGroupIdNull AndAlso tri.QuestionGroupId = group.QuestionGroupId).FirstOrDefault()

            If sample Is Nothing Then
                '表示データが無い場合
                taskPart.AppendLine(String.Format(GroupFormat, questionGroup.Name))
            Else
                '表示データがある場合
                taskPart.AppendLine(String.Format(GroupFormatWithImage, questionGroup.QuestionGroupId, sample.TestResultImageId, questionGroup.Name, sample.Name))
            End If

            For Each question In questionGroup.GetQuestionRows().OrderBy(Function(q) q.Number)

                For Each task In question.GetQuestionTaskRows().OrderBy(Function(qt) qt.Number)
                    Dim contents As String = task.Contents
                    ' Every backslash is written as the &yen; entity, so the page shows it as a
                    ' yen sign.
                    contents = contents.Replace("\", "&yen;")

                    ' A task whose ContentsLevel is not 1, 2 or 3 produces no row.
                    Select Case task.ContentsLevel
                        Case 1
                            ' The rowspan is the count of all the question's tasks, so with tasks
                            ' at levels 1, 2 and 2 it is 3 and the checkbox and target cells cover
                            ' the two rows that follow.
                            taskPart.AppendLine(String.Format(TaskLevel1Format, question.QuestionId, task.QuestionTaskId, task.TargetName, contents, question.GetQuestionTaskRows().Count, question.Number))
                        Case 2
                            taskPart.AppendLine(String.Format(TaskLevel2Format, contents))
                        Case 3
                            taskPart.AppendLine(String.Format(TaskLevel3Format, contents))
                    End Select
                Next

                taskPart.AppendLine(QuestionBreak)
            Next
        Next

        Dim sampleList As New StringBuilder
        Dim samplePart As New StringBuilder

        ' currentGroup holds the last image group that has questions, which is the only kind of
        ' group with an anchor in the task table; index counts images for the three-column link
        ' grid.
        Dim currentGroup As MosDataSet.QuestionGroupRow = Nothing
        Dim index As Integer = 0

        For Each result In tRow.GetTestResultImageRows().OrderBy(Function(tri) tri.Number)
            Dim sampleGroup = result.QuestionGroupRow
            Dim content As String = String.Empty

            ' An image with no group takes its caption from ToGroupName.
            If sampleGroup Is Nothing Then
                'Excel2010エクササイズ(全問手動のサンプル)の問題群が設定されていないことがある対応
                content = ToGroupName(result)
                If currentGroup Is Nothing Then
                    samplePart.AppendLine(String.Format(NoGroupSampleFormat, result.TestResultImageId, ToGroupName(result), tRow.Sort, result.Name))
                Else
                    tRow = currentGroup.TestRow
                    ' With a grouped image seen earlier, this image's caption links to that
                    ' group's anchor.
                    samplePart.AppendLine(String.Format(SampleFormat, result.TestResultImageId, currentGroup.QuestionGroupId, ToGroupName(result), currentGroup.TestRow.Sort, result.Name))
                End If
            Else
                ' The image's own group supplies the test whose Sort value names the image folder.
                tRow = sampleGroup.TestRow
                content = sampleGroup.Name
                ' A group without questions has no anchor in the task table, so before any group
                ' has been seen there is nothing to link to.
                If sampleGroup.GetQuestionRows().Count = 0 AndAlso currentGroup Is Nothing Then
                    samplePart.AppendLine(String.Format(NoGroupSampleFormat, result.TestResultImageId, sampleGroup.Name, tRow.Sort, result.Name))
                ElseIf sampleGroup.GetQuestionRows().Count = 0 Then
                    ' An image of a group without questions links back to the current group when
                    ' one is set; before that it is written without a link.
                    samplePart.AppendLine(String.Format(SampleFormat, result.TestResultImageId, currentGroup.QuestionGroupId, sampleGroup.Name, tRow.Sort, result.Name))
                Else
                    ' Only a group with questions becomes currentGroup, so later ungrouped or
                    ' empty-group images link to an anchor that exists.
                    samplePart.AppendLine(String.Format(SampleFormat, result.TestResultImageId, sampleGroup.QuestionGroupId, sampleGroup.Name, tRow.Sort, result.Name))
                    currentGroup = sampleGroup
                End If
            End If

            index += 1

            ' Trace with 4 images: a row opens at index 1, closes at 3, and opens again at 4; the
            ' check after the loop then closes it.
            If index Mod 3 = 1 Then
                sampleList.Append(SampleListTr)
            End If

            sampleList.Append(String.Format(SampleListTd, result.TestResultImageId, content))

            If index Mod 3 = 0 Then
                sampleList.Append(SampleListTrEnd)
            End If
        Next

        ' With no images nothing is appended and the table is empty; with a full last row (index
        ' 3, 6, …) no extra close is written.
        If index Mod 3 <> 0 Then
            sampleList.Append(SampleListTrEnd)
        End If

        Dim sList = String.Format(SampleListFormat, sampleList.ToString())
        ' The link list comes before the image blocks in the template's fourth slot.
        Dim content2 As String = String.Format(BaseFormat, menuRows.ToString(), headerPart.ToString(), taskPart.ToString(), sList & samplePart.ToString())

        ' The file is replaced, not appended to, and written as UTF-8.
        Using writer As New StreamWriter(FileUtility.GetInstructionsFileInfo().FullName, False, Encoding.UTF8)
            writer.Write(content2)
            writer.Close()
        End Using
    End Sub

    ''' <summary>
    ''' For ExcelEx the caption is the file name with every ".png" removed; otherwise it is the page
    ''' number, so Number 2 gives "2ページ目".
    ''' </summary>
    Private Shared Function ToGroupName(ByVal row As MosDataSet.TestResultImageRow) As String
        Dim s As String = row.Name
        If TestManager.Instance.CourseApplication = CourseApplication.ExcelEx Then
            s = s.Replace(".png", String.Empty)
        Else
            s = String.Format("{0}ページ目", row.Number)
        End If
        Return s
    End Function

    ''' <summary>
    ''' The test comes from the first question, so the list must not be empty. Only the given
    ''' questions appear in the menu and task table, the header slot stays empty, and no link grid
    ''' is built.
    ''' </summary>
    Public Shared Sub OutputHtmlPractice(ByVal dataSource As MosDataSet, ByVal questions As List(Of MosDataSet.QuestionRow))
        Dim tRow = questions.FirstOrDefault().TestRow

        Dim menuRows As New StringBuilder

        For Each question In questions.OrderBy(Function(q) q.Number)
            Dim firstTaskRow = question.GetQuestionTaskRows().Where(Function(qt) qt.Number = 1).FirstOrDefault()

            '目次行を追加する
            menuRows.AppendLine(String.Format(MenuRowFormat, question.QuestionId, question.Number, firstTaskRow.TargetName))
        Next

        Dim headerPart As New StringBuilder
        Dim taskPart As New StringBuilder

        '練習問題が１つでも存在して、
        Dim existsGroup As New List(Of MosDataSet.TestResultImageRow)

        For Each questionGroup In tRow.GetQuestionGroupRows().OrderBy(Function(qg) qg.Number)
            If questionGroup.GetQuestionRows().Count() = 0 Then
                Continue For
            End If

            Dim group = questionGroup

            ' A group's header row is written only when at least one chosen question belongs to
            ' it.
            Dim qExists As Boolean = False

            For Each q In questions
                ' Questions without a group row are skipped before their group id is compared.
                If q.QuestionGroupRow Is Nothing Then Continue For

                If q.QuestionGroupId = questionGroup.QuestionGroupId Then
                    qExists = True
                    Exit For
                End If
            Next

            If qExists Then
                'グループに紐づくサンプル画像を取得する
                Dim sample = tRow.GetTestResultImageRows().ToList().Where(Function(tri) Not tri.IsQuestionGroupIdNull AndAlso tri.QuestionGroupId = group.QuestionGroupId).FirstOrDefault()

                If sample Is Nothing Then
                    '表示データが無い場合
                    taskPart.AppendLine(String.Format(GroupFormat, questionGroup.Name))
                Else
                    '表示データがある場合
                    taskPart.AppendLine(String.Format(GroupFormatWithImage, questionGroup.QuestionGroupId, sample.TestResultImageId, questionGroup.Name, sample.Name))
                    If Not existsGroup.Contains(sample) Then
                        existsGroup.Add(sample)
                    End If
                End If
            End If

            ' Only questions present in the chosen list are written, in number order; Contains
            ' matches the row objects themselves.
            For Each question In questionGroup.GetQuestionRows().ToList().Where(Function(q) questions.Contains(q)).OrderBy(Function(q) q.Number)
                For Each task In question.GetQuestionTaskRows().OrderBy(Function(qt) qt.Number)
                    Dim contents As String = task.Contents
                    contents = contents.Replace("\", "&yen;")

                    Select Case task.ContentsLevel
                        Case 1
                            taskPart.AppendLine(String.Format(TaskLevel1Format, question.QuestionId, task.QuestionTaskId, task.TargetName, contents, question.GetQuestionTaskRows().Count, question.Number))
                        Case 2
                            taskPart.AppendLine(String.Format(TaskLevel2Format, contents))
                        Case 3
                            taskPart.AppendLine(String.Format(TaskLevel3Format, contents))
                    End Select
                Next

                taskPart.AppendLine(QuestionBreak)
            Next
        Next

        Dim samplePart As New StringBuilder

        Dim currentGroup As MosDataSet.QuestionGroupRow = Nothing

        ' Uses the same image rules as OutputHtmlReal and still emits every image of the test,
        ' whichever questions were chosen.
        For Each result In tRow.GetTestResultImageRows().OrderBy(Function(tri) tri.Number)
            Dim sampleGroup = result.QuestionGroupRow

            If sampleGroup Is Nothing Then
                'Excel2010エクササイズ(全問手動のサンプル)の問題群が設定されていないことがある対応
                If currentGroup Is Nothing Then
                    samplePart.AppendLine(String.Format(NoGroupSampleFormat, result.TestResultImageId, ToGroupName(result), tRow.Sort, result.Name))
                Else
                    tRow = currentGroup.TestRow
                    samplePart.AppendLine(String.Format(SampleFormat, result.TestResultImageId, currentGroup.QuestionGroupId, ToGroupName(result), currentGroup.TestRow.Sort, result.Name))
                End If
            Else
                tRow = sampleGroup.TestRow
                If sampleGroup.GetQuestionRows().Count = 0 AndAlso currentGroup Is Nothing Then
                    samplePart.AppendLine(String.Format(NoGroupSampleFormat, result.TestResultImageId, sampleGroup.Name, tRow.Sort, result.Name))
                ElseIf sampleGroup.GetQuestionRows().Count = 0 Then
                    samplePart.AppendLine(String.Format(SampleFormat, result.TestResultImageId, currentGroup.QuestionGroupId, sampleGroup.Name, tRow.Sort, result.Name))
                Else
                    samplePart.AppendLine(String.Format(SampleFormat, result.TestResultImageId, sampleGroup.QuestionGroupId, sampleGroup.Name, tRow.Sort, result.Name))
                    currentGroup = sampleGroup
                End If
            End If
        Next

        ' The fourth slot here holds only the image blocks, with no link table in front of them.
        Dim content2 As String = String.Format(BaseFormat, menuRows.ToString(), headerPart.ToString(), taskPart.ToString(), samplePart.ToString())

        Using writer As New StreamWriter(FileUtility.GetInstructionsFileInfo().FullName, False, Encoding.UTF8)
            writer.Write(content2)
            writer.Close()
        End Using
    End Sub

End Class
