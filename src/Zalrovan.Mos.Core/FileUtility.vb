' Resolves and creates the folders the application works in: the Files folder beside the
' executable, a per-user data folder with its Work, XsltResource, Backup and Resources subfolders,
' and the user's document, picture, video and roaming template folders. Question, answer and
' resource files are located by formatting file names from a test's Sort and a question's Number
' with comma-separated formats read from assembly resources, then probing each candidate in order.
' Files are copied into the data or document folders with overwrite and the read-only flag
' cleared, and removed again later by the delete helpers. Office UI settings files are backed up
' into Work before deletion and restored from there. Each folder property re-evaluates its path on
' every access and creates the folder if it is absent.
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Xsl

''' <summary>
''' ファイル関連の操作を提供します。
''' </summary>
''' <remarks></remarks>
Public Class FileUtility
    ' フォーマットは次の通りです。
    ' {0} : コース名
    Private Const DataPathFormat As String = "ZalroVan\MOS\{0}"

    ''' <summary>
    ''' Subfolder names. Work, XsltResource and the Office UI backup hang off DataPath, while Backup
    ''' and Resources sit inside Work, so clearing Work also clears those backups.
    ''' </summary>
    Private Const WorkPathName As String = "Work"
    Private Const XsltResourcePathName As String = "XsltResource"
    Private Const BackupPathName As String = "Backup"
    Private Const ResourcesPathName As String = "Resources"

    ''' <summary>
    ''' Used as the "*.officeUI" search pattern when backing up, deleting and restoring Office UI
    ''' settings.
    ''' </summary>
    Private Const OfficeUiExtension As String = ".officeUI"

    ' フォーマットは次の通りです。
    ' {0} : 前方一致名
    Private Const TestResultDataSetFileNameFormat As String = "{0}.Result.dat"

    ''' <summary>
    ''' Filesディレクトリ情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property SourceFilesDirectory() As DirectoryInfo
        Get
            ' Read-only source content installed beside the executable. The folder is neither
            ' created nor checked here.
            Dim directoryPathName As String = Path.Combine(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Files")
            Return New DirectoryInfo(directoryPathName)
        End Get
    End Property

    ''' <summary>
    ''' データディレクトリ情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>作成も行います。</remarks>
    Public Shared ReadOnly Property DataPath() As DirectoryInfo
        Get
            Dim pathName As String = Application.LocalUserAppDataPath
            Dim info As New DirectoryInfo(pathName)
            ' LocalUserAppDataPath ends in a version-specific folder, so its parent gives one data
            ' folder that is shared by every version of the application.
            Dim parentDirectory As New DirectoryInfo(info.Parent.FullName)
            If Not parentDirectory.Exists Then
                Return Directory.CreateDirectory(parentDirectory.FullName)
            Else
                Return parentDirectory
            End If
        End Get
    End Property

    ''' <summary>
    ''' 作業ディレクトリ情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>作成も行います。</remarks>
    Public Shared ReadOnly Property WorkPath() As DirectoryInfo
        Get
            ' Evaluating DataPath first ensures the parent folder exists before Work is created
            ' beneath it.
            Dim pathName As String = Path.Combine(DataPath.FullName, WorkPathName)
            Dim info As New DirectoryInfo(pathName)
            If Not info.Exists Then Return Directory.CreateDirectory(info.FullName)
            Return info
        End Get
    End Property

    ''' <summary>
    ''' 【受検スタイル】XSLT 用リソースディレクトリ情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>作成も行います。</remarks>
    Public Shared ReadOnly Property XsltResourcePath() As DirectoryInfo
        Get
            Dim pathName As String = Path.Combine(DataPath.FullName, XsltResourcePathName)
            Dim info As New DirectoryInfo(pathName)
            If Not info.Exists Then Return Directory.CreateDirectory(info.FullName)
            Return info
        End Get
    End Property

    ''' <summary>
    ''' 【受検スタイル】Backup ディレクトリ情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>作成も行います。</remarks>
    Public Shared ReadOnly Property BackupPath() As DirectoryInfo
        Get
            ' Goes through WorkPath so that Work exists before its Backup subfolder is created.
            Dim info As DirectoryInfo = WorkPath
            Dim pathName As String = Path.Combine(info.FullName, BackupPathName)
            Dim backupInfo As New DirectoryInfo(pathName)
            If Not backupInfo.Exists Then Return Directory.CreateDirectory(backupInfo.FullName)
            Return backupInfo
        End Get
    End Property

    ''' <summary>
    ''' Resources ディレクトリ情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>作成も行います。</remarks>
    Public Shared ReadOnly Property ResourcePath() As DirectoryInfo
        Get
            Dim info As DirectoryInfo = WorkPath
            Dim pathName As String = Path.Combine(info.FullName, ResourcesPathName)
            Dim resourceInfo As New DirectoryInfo(pathName)
            If Not resourceInfo.Exists Then Return Directory.CreateDirectory(resourceInfo.FullName)
            Return resourceInfo
        End Get
    End Property

    ''' <summary>
    ''' 結果イメージディレクトリ情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ResultImagesPath() As DirectoryInfo
        Get
            ' Points inside the installed Files folder rather than the user data folder, and is
            ' never created here.
            Dim pathName As String = Path.Combine(SourceFilesDirectory.FullName, "ResultImages")
            Return New DirectoryInfo(pathName)
        End Get
    End Property

    ''' <summary>
    ''' プレーヤーファイル情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property MoviePlayerFileInfo() As FileInfo
        Get
            Dim commonVideos As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonVideos)
            ' The player path is built from the public videos folder, a resource-supplied folder
            ' name, the course name and a fixed "Player" subfolder. Whether the file exists is
            ' left to the caller.
            Dim pathName As String = Path.Combine(commonVideos, My.Resources.MovieDirectoryName, AssemblyUtility.GetCourseName(), "Player")
            Dim exeName As String = "mos_player2015.exe"
            Dim playerPath As String = Path.Combine(pathName, exeName)
            Return New FileInfo(playerPath)
        End Get
    End Property

    ''' <summary>
    ''' 結果ファイル名前部分を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ResultDataFileName() As String
        Get
            ' The file name is "{namespace}.Result.dat". For example, a namespace of "Abc" gives
            ' "Abc.Result.dat".
            Return String.Format(TestResultDataSetFileNameFormat, AssemblyUtility.GetNamespace(Nothing))
        End Get
    End Property

    ''' <summary>
    ''' 結果データパスを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ResultDataPath() As String
        Get
            ' The folder comes from the user setting, so the result follows whatever save location
            ' is configured at the time of the call.
            Return Path.Combine(SettingUtility.Instance.ResultDatSavePath, FileUtility.ResultDataFileName)
        End Get
    End Property

    ''' <summary>
    ''' 必要なドライブ容量を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ResultDataMeanSpace() As Integer
        Get
            ' The resource is read as a number of megabytes. CInt throws if the resource text is
            ' not numeric.
            Return CInt(My.Resources.MeanDriveSpace)
        End Get
    End Property

    ''' <summary>
    ''' 結果データ保存場所に必要なドライブ容量があり使用可能であるかを取得します。
    ''' </summary>
    ''' <param name="toResultDataDirectory"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property HasEnoughSpaceAndReady(toResultDataDirectory As String) As Boolean
        Get
            Dim directory As New DirectoryInfo(toResultDataDirectory)
            ' The check runs on the drive that holds the directory's root, so the directory itself
            ' does not need to exist yet.
            Dim drive As New DriveInfo(directory.Root.FullName)
            If Not drive.IsReady Then Return False
            ' Megabytes are converted to bytes. For example, a resource value of 100 requires
            ' 104,857,600 free bytes, and a drive that is not ready fails the check before this
            ' comparison is made.
            If drive.AvailableFreeSpace < (ResultDataMeanSpace * 1024 * 1024) Then Return False
            Return True
        End Get
    End Property

    ''' <summary>
    ''' プロセスを起動させます。
    ''' </summary>
    ''' <param name="fileName">実行する実行ファイル情報。</param>
    ''' <param name="arguments">実行時の引数。</param>
    ''' <param name="parentForm">実行するプロセスの親ウィンドウ。</param>
    ''' <param name="waitExit">プロセスの終了を待つかを示すフラグ。</param>
    ''' <returns>プロセスを起動できた場合 True を返します。</returns>
    ''' <remarks></remarks>
    Public Shared Function RunElevated(fileName As String, arguments As String, parentForm As Form, waitExit As Boolean) As Boolean
        ' Fails early with an exception rather than returning False, so callers must handle a
        ' missing executable separately from a refused launch.
        If Not File.Exists(fileName) Then Throw New FileNotFoundException

        Dim startInfo As New ProcessStartInfo()
        ' The "runas" verb is honoured only through shell execution, which is why UseShellExecute
        ' must stay True.
        startInfo.UseShellExecute = True
        startInfo.FileName = fileName
        startInfo.Verb = "runas"    '管理者特権を持つプロセスとして起動する
        startInfo.Arguments = arguments
        ' The error dialog needs an owner window, so it is only enabled when a parent form is
        ' supplied.
        If parentForm IsNot Nothing Then
            startInfo.ErrorDialog = True
            startInfo.ErrorDialogParentHandle = parentForm.Handle
        End If

        Try
            Using process As Process = Global.System.Diagnostics.Process.Start(startInfo)
                If waitExit Then process.WaitForExit()
            End Using
        Catch ex As System.ComponentModel.Win32Exception
            Return False
        End Try

        Return True
    End Function

#Region "Work ディレクトリのファイルを全削除します。"

    ''' <summary>
    ''' Workディレクトリ以下のファイルをすべて削除します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RemoveAllInWork()
        ' Deletes every file under Work, including the Office UI settings backup, so any restore
        ' must happen before this is called.
        RecursionRemoveAllFiles(WorkPath)
    End Sub

    ''' <summary>
    ''' 再帰的にすべてのファイルを削除します。
    ''' </summary>
    ''' <param name="directory"></param>
    ''' <remarks></remarks>
    Public Shared Sub RecursionRemoveAllFiles(directory As DirectoryInfo)

        ' Works depth-first, one subfolder at a time. Only files are removed, and the directory
        ' tree itself is left in place.
        For Each d As DirectoryInfo In directory.GetDirectories
            RecursionRemoveAllFiles(d)
        Next d

        For Each file As FileInfo In directory.GetFiles
            ' Read-only files cannot be deleted, so the flag is cleared first. Any other delete
            ' failure throws and stops the walk.
            If file.IsReadOnly Then file.IsReadOnly = False
            file.Delete()
        Next file
    End Sub

    ''' <summary>
    '''問題ファイルを一旦削除します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RemoveQuestionFiles(ByVal testContent As TestContent)

        ' No current question file means nothing was copied out, so there is nothing to remove.
        If testContent.CurrentQuestionFile Is Nothing Then Return

        For Each extension As String In AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
            Dim questionFileName As String = Path.GetFileNameWithoutExtension(testContent.CurrentQuestionFile.Name)
            ' Only the extension of each comma-separated format entry is used. For example,
            ' "{0}-{1}.docx" contributes ".docx", which is then joined to the question file's base
            ' name.
            Dim extentionText As String = Path.GetExtension(extension)
            Dim resourceFileName As String = String.Format("{0}{1}", questionFileName, extentionText)

            ' The folder is chosen by extension through GetDocumentDirectory, so each file is
            ' looked up where CopyToMyDocument would have placed it.
            Dim copyDirectory As DirectoryInfo = GetDocumentDirectory(New FileInfo(resourceFileName))
            Dim resourceFilePath As String = Path.Combine(copyDirectory.FullName, resourceFileName)
            Dim sourceFile As New FileInfo(resourceFilePath)
            ' Failures are swallowed so that a locked copy does not stop removal of the remaining
            ' extensions.
            Try
                If sourceFile.Exists Then sourceFile.Delete()
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' 起動時に残った同名ファイルを削除します。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <remarks></remarks>
    Public Shared Sub SameNameFileRemoveFromMyDocument(sourceFile As FileInfo)
        ' Removes a copy left in the document folder by an earlier run, so the next copy starts
        ' from the source.
        Dim copyedFile As FileInfo = ResourceFileInDocument(sourceFile)
        If Not copyedFile.Exists Then Return
        copyedFile.Delete()
    End Sub

#End Region

#Region "リソースファイルを操作します。"

    ''' <summary>
    ''' Maps a source file to the path it would occupy in its document folder. The file may not
    ''' exist yet.
    ''' </summary>
    Public Shared Function ResourceFileInDocument(sourceFile As FileInfo) As FileInfo
        Dim directory As DirectoryInfo = GetDocumentDirectory(sourceFile)
        Dim filePath As String = Path.Combine(directory.FullName, sourceFile.Name)
        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' 【受検スタイル】XSLT 用リソースファイルを Work ディレクトリにコピーします。
    ''' </summary>
    ''' <param name="directoryName"></param>
    ''' <remarks></remarks>
    Public Shared Sub CopyXsltResource(ByVal directoryName As String)

        ' The source is the named subfolder of Files\XsltResource, and it is created when absent,
        ' so a missing folder copies nothing.
        Dim sourceDirectoryPath As String = Path.Combine(SourceFilesDirectory.FullName, XsltResourcePathName, directoryName)
        Dim source As New DirectoryInfo(sourceDirectoryPath)
        If Not source.Exists Then source.Create()

        ' The target is the same-named subfolder under the user's XsltResource folder.
        Dim targetDirectoryPath As String = Path.Combine(XsltResourcePath.FullName, directoryName)
        Dim target As New DirectoryInfo(targetDirectoryPath)
        If Not target.Exists Then target.Create()

        ' ルートにあるファイルをコピーする
        For Each file As FileInfo In source.GetFiles
            ' Files at the root are copied straight into the target.
            ExistAndCopyToDataDirectory(target, file)
        Next file

        ' 第 2 階層に存在するディレクトリ毎にファイルをコピー
        For Each child As DirectoryInfo In source.GetDirectories()
            ' Files one level down are copied into the target root as well, flattening the
            ' structure. Deeper levels are not visited, and same-named files from different
            ' subfolders land on the same target path.
            For Each file As FileInfo In child.GetFiles
                ExistAndCopyToDataDirectory(target, file)
            Next file
        Next child
    End Sub

    ''' <summary>
    ''' 指定されたファイルを共通データディレクトリにコピーします。
    ''' </summary>
    ''' <param name="sourceFile">コピー元ファイル情報。</param>
    ''' <remarks></remarks>
    Public Shared Function ExistAndCopyToDataDirectory(sourceFile As FileInfo) As FileInfo
        ' Uses the shared DataPath folder as the destination, which is created if absent.
        Return ExistAndCopyToDataDirectory(DataPath, sourceFile)
    End Function

    ''' <summary>
    ''' 指定されたファイルを指定されたディレクトリへコピーします。
    ''' </summary>
    ''' <param name="targetDirectory"></param>
    ''' <param name="sourceFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ExistAndCopyToDataDirectory(targetDirectory As DirectoryInfo, sourceFile As FileInfo) As FileInfo
        Dim targetFile As New FileInfo(Path.Combine(targetDirectory.FullName, sourceFile.Name))
        If targetFile.Exists Then
            ' Copying keeps the source's last write time, so an unchanged source matches its
            ' earlier copy and the copy is skipped. Any difference in time, older or newer,
            ' triggers an overwrite.
            If targetFile.LastWriteTime.Equals(sourceFile.LastWriteTime) Then
                Return targetFile
            End If
        End If
        Return CopyToDirectory(sourceFile, targetDirectory)
    End Function
    ''' <summary>
    ''' 指定されたファイルを作業ディレクトリにコピーします。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CopyToWorkDirectory(sourceFile As FileInfo) As FileInfo
        ' WorkPath creates Work if needed, before the copy.
        Dim targetDirectory As DirectoryInfo = WorkPath
        Return CopyToDirectory(sourceFile, targetDirectory)
    End Function

    ''' <summary>
    ''' 指定されたファイルを資料フォルダにコピーします。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <remarks></remarks>
    Public Shared Function CopyToMyDocument(sourceFile As FileInfo) As FileInfo

        ' A missing source yields Nothing instead of an exception.
        If sourceFile Is Nothing Then Return Nothing

        Dim targetDirectory As DirectoryInfo = GetDocumentDirectory(sourceFile)
        Return CopyToDirectory(sourceFile, targetDirectory)
    End Function

    Private Shared Function CopyToDirectory(sourceFile As FileInfo, target As DirectoryInfo) As FileInfo
        ' Creates the target folder on demand, which covers document and roaming folders that may
        ' not exist yet.
        If Not target.Exists Then target.Create()

        Dim targetFile As New FileInfo(Path.Combine(target.FullName, sourceFile.Name))
        ' Overwrites any existing file of the same name.
        targetFile = sourceFile.CopyTo(targetFile.FullName, True)
        ' The copy carries the source's attributes, so read-only is cleared here to let later
        ' copies overwrite the file and the delete helpers remove it.
        targetFile.IsReadOnly = False
        Return targetFile
    End Function

#End Region

#Region "リソース用ファイル情報オブジェクトを取得します。"

    ''' <summary>
    ''' 資源ファイルのファイル情報オブジェクトを取得します。
    ''' </summary>
    ''' <param name="fileName">ファイル名。</param>
    ''' <returns>ファイル情報オブジェクト。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSourceFileInfo(fileName As String) As FileInfo
        ' Resolves a name or relative path against the installed Files folder. Existence is not
        ' checked.
        Dim filePath As String = Path.Combine(SourceFilesDirectory.FullName, fileName)
        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetFileInfo(fileName As String) As FileInfo
        ' Resolves relative to the executable's folder rather than the Files folder.
        Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), fileName)
        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetVersionFileInfo() As FileInfo
        ' The version text is read from a file named "Version" beside the executable.
        Return GetFileInfo("Version")
    End Function

    Public Shared Function GetCurrentVersion() As String

        Dim versionText As String = String.Empty
        ' A missing or unreadable Version file falls back to the fixed default string.
        Try
            Using reader As StreamReader = GetVersionFileInfo.OpenText
                versionText = reader.ReadToEnd
            End Using
        Catch
            Return "5.00.1000.00"
        End Try

        ' The text must split into exactly four dot-separated numeric parts. For example, "1.2.3"
        ' or "1.2.x.4" returns the default, while a valid string is returned unchanged.
        Dim detail As String() = versionText.Split("."c)
        If detail.Count <> 4 Then
            Return "5.00.1000.00"
        Else
            For Each item As String In detail
                If Not IsNumeric(item) Then Return "5.00.1000.00"
            Next item
        End If

        Return versionText
    End Function

    Public Shared Function GetInstructionsFileInfo() As FileInfo
        ' The Instructions, AnswerMethod, ReportDocument, ResultImages and other HTML pages that
        ' follow are resolved inside Work, so they share its lifetime and are removed by
        ' RemoveAllInWork.
        Dim filePath As String = Path.Combine(WorkPath.FullName, "Instructions.html")
        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetAnswerMethodFileInfo() As FileInfo
        Dim filePath As String = Path.Combine(WorkPath.FullName, "AnswerMethod.html")
        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetReportDocumentFileInfo() As FileInfo
        Dim filePath As String = Path.Combine(WorkPath.FullName, "ReportDocument.html")
        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetResultImagesFileInfo() As FileInfo
        Dim filePath As String = Path.Combine(WorkPath.FullName, "ResultImages.html")
        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetAttensionFileInfo() As FileInfo
        ' This page is read from the installed Files folder, not from Work.
        Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Files\Attention\Attention.html")
        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' 問題ファイルもしくはそれに相当するファイル情報を優先順位に依り取得します。
    ''' </summary>
    ''' <param name="questionFile">複数置かれている問題ファイル情報。</param>
    ''' <returns>優先順位が高い問題ファイル情報。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileInfoPriorityOne(questionFile As FileInfo) As FileInfo

        ' A Nothing input is passed straight back out.
        If questionFile Is Nothing Then Return Nothing

        For Each extension As String In AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
            Dim questionFileName As String = Path.GetFileNameWithoutExtension(questionFile.Name)
            ' Only the extension of each format entry is used, joined to the question file's base
            ' name in the question file's own folder.
            Dim extentionText As String = Path.GetExtension(extension)
            Dim questionFilePath As String = Path.Combine(questionFile.DirectoryName, String.Format("{0}{1}", questionFileName, extentionText))
            Dim file As New FileInfo(questionFilePath)
            ' Entries are probed in resource order, and the first one that exists wins, which is
            ' what sets the priority.
            If file.Exists Then Return file
        Next

        ' If no variant exists, the file passed in is returned unchanged.
        Return questionFile
    End Function

    ''' <summary>
    ''' 検定番号に対応する問題ファイルを取得します。
    ''' </summary>
    ''' <param name="testRow">検定番号情報。</param>
    ''' <returns>問題ファイル情報。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTestFileInfo(testRow As MosDataSet.TestRow) As FileInfo
        For Each extension As String In AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
            Dim questionFileName As String = Path.GetFileNameWithoutExtension(testRow.RealModeFileName)
            Dim extentionText As String = Path.GetExtension(extension)
            ' Looks in Files\Workbook\Test{Sort} for the real-mode file's base name with each
            ' configured extension, in order.
            Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", testRow.Sort), String.Format("{0}{1}", questionFileName, extentionText))
            Dim testFile As New FileInfo(filePath)
            If testFile.Exists Then Return testFile
        Next
        ' Nothing means that no extension variant exists.
        Return Nothing
    End Function

    ''' <summary>
    ''' 問題に対する資料ファイル情報を取得します。
    ''' </summary>
    ''' <param name="questionRow">問題番号。</param>
    ''' <returns>資料ファイル情報。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetQuestionFileInfo(questionRow As MosDataSet.QuestionRow) As FileInfo
        For Each fileNameFormat As String In AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
            ' Unlike the test lookup, each format entry is used whole, filled with the two-digit
            ' test and question numbers.
            Dim fileName As String = GetFileName(questionRow, fileNameFormat)
            Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", questionRow.TestRow.Sort), fileName)
            Dim file As New FileInfo(filePath)
            If file.Exists Then Return file
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 資源ファイル情報を取得します。
    ''' </summary>
    ''' <param name="questionRow">問題番号。</param>
    ''' <returns>ファイル情報オブジェクト。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetResourceFileInfo(questionRow As MosDataSet.QuestionRow) As FileInfo
        ' A single format is used here with no fallback list, and existence is not checked.
        Dim resourceFileFormat As String = AssemblyUtility.GetResourceText(ResourceNames.ResourceFileNameFormat)
        Dim fileName As String = GetFileName(questionRow, resourceFileFormat)
        Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Resource\Test{0}\", questionRow.TestRow.Sort), fileName)
        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' 解答ファイル情報を取得します。
    ''' </summary>
    ''' <param name="questionRow">問題行情報。</param>
    ''' <returns>解答ファイル情報オブジェクト。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAnswerFileInfo(questionRow As MosDataSet.QuestionRow) As FileInfo
        Dim answerFileFormat As String = "Files\Answer\Test{0}\"
        ' Answer formats are a separate comma-separated list, probed in order under
        ' Files\Answer\Test{Sort}.
        For Each fileNameFormat As String In AssemblyUtility.GetResourceText(ResourceNames.AnswerFileNameFormat).Split(","c)
            Dim fileName As String = GetFileName(questionRow, fileNameFormat)
            Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format(answerFileFormat, questionRow.TestRow.Sort), fileName)
            Dim answerFile As New FileInfo(filePath)
            If answerFile.Exists Then Return answerFile
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 最後の解答ファイル情報を取得します。
    ''' </summary>
    ''' <param name="questionRow">問題行情報。</param>
    ''' <returns>解答ファイル情報オブジェクト。</returns>
    ''' <remarks></remarks>
    Public Shared Function GetLastAnswerFileInfo(questionRow As MosDataSet.QuestionRow) As FileInfo
        ' The answer folder must exist, because GetFiles throws otherwise. An empty folder returns
        ' Nothing.
        Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Answer\Test{0}\", questionRow.TestRow.Sort))
        Dim answerDirectory As New DirectoryInfo(filePath)
        Dim answerFile As FileInfo = Nothing
        ' The first file is taken unconditionally, and later files can only replace it as
        ' described below.
        For Each file As FileInfo In answerDirectory.GetFiles
            If answerFile Is Nothing Then
                answerFile = file
            Else
                ' Base names are compared as strings, so "10" sorts before "9" unless the names
                ' are zero-padded. For example, "02" replaces "01".
                If Path.GetFileNameWithoutExtension(answerFile.Name) < Path.GetFileNameWithoutExtension(file.Name) Then
                    ' A later file only replaces the current one if its base name exists with one
                    ' of the question extensions. For example, "03.tmp" replaces the current file
                    ' only when a configured extension such as "03.xlsx" is also present.
                    For Each extension As String In AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
                        Dim questionFileName As String = Path.GetFileNameWithoutExtension(file.Name)
                        Dim extentionText As String = Path.GetExtension(extension)
                        Dim answerFilePath As String = Path.Combine(answerDirectory.FullName, String.Format("{0}{1}", questionFileName, extentionText))
                        Dim answer As New FileInfo(answerFilePath)
                        If answer.Exists Then
                            answerFile = file
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
        Return answerFile
    End Function

    ''' <summary>
    ''' 結果イメージファイルのすべてのファイル情報オブジェクトを取得します。
    ''' </summary>
    ''' <param name="testRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetResultImageFiles(testRow As MosDataSet.TestRow) As List(Of FileInfo)

        '並び順を読込順にする必要がある
        Dim sorted As New List(Of MosDataSet.TestResultImageRow)(testRow.GetTestResultImageRows)
        ' The rows are sorted with the dataset's own comparer, so the returned list follows that
        ' order rather than row order.
        sorted.Sort(New MosDataSet.TestResultImageRowComplare)

        ' Images are looked up in Files\ResultImages\Test{Sort} and named by each row's Name. The
        ' files themselves are not checked for existence.
        Dim directory As New DirectoryInfo(Path.Combine(ResultImagesPath.FullName, String.Format("Test{0}", testRow.Sort)))
        Dim files As New List(Of String)
        Dim fileInfos As New List(Of FileInfo)
        For Each resultImage As MosDataSet.TestResultImageRow In sorted
            Dim file As New FileInfo(Path.Combine(directory.FullName, resultImage.Name))
            fileInfos.Add(file)
        Next

        Return fileInfos
    End Function

    Public Shared Function GetTwitterButtonFileInfo() As FileInfo
        Dim filePath As String = Path.Combine(WorkPath.FullName, "TwitterButton.html")
        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' Mixi ボタンファイル情報を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMixiButtonFileInfo() As FileInfo
        Dim filePath As String = Path.Combine(WorkPath.FullName, "MixiButton.html")
        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetUpdateInfoFileInfo() As FileInfo
        Dim filePath As String = Path.Combine(WorkPath.FullName, "UpdateInfo.html")
        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' Document Building Blocks のパスを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRoamingBuildingBlocksPath() As DirectoryInfo
        ' The folder below "1041" depends on Has2013, which selects one of the two Word15Manager
        ' extension constants.
        Dim buildingBlocksSubPath As String = String.Format("Microsoft\Document Building Blocks\1041\{0}", IIf(TestManager.Instance.Has2013, Word15Manager.EXTENSION_15, Word15Manager.EXTENSION_16))

        Dim roamingInfo As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))

        Return New DirectoryInfo(Path.Combine(roamingInfo.FullName, buildingBlocksSubPath))
    End Function

    ''' <summary>
    ''' Charts テンプレートのパスを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRoamingChartsTemplatesPath() As DirectoryInfo
        Dim roamingInfo As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
        ' Chart templates resolve to the roaming Microsoft\Templates\Charts folder, which is not
        ' created here.
        Dim chartsInfo As New DirectoryInfo(Path.Combine(roamingInfo.FullName, "Microsoft\Templates\Charts"))

        Return chartsInfo
    End Function

    ''' <summary>
    ''' フォーマットに対応するファイル名を取得します。
    ''' </summary>
    ''' <param name="testRow">検定番号情報。</param>
    ''' <param name="format">フォーマット。
    ''' <para>{0} : 検定番号</para>
    ''' <para>{1} : 問題番号</para></param>
    ''' <returns>ファイル名。</returns>
    ''' <remarks></remarks>
    Private Shared Function GetFileName(testRow As MosDataSet.TestRow, format As String) As String
        Dim dispTestIndex As Integer = testRow.Sort
        ' The question slot is fixed at "01". For example, Sort 3 with the format "T{0}_{1}" gives
        ' "T03_01".
        Return String.Format(format, dispTestIndex.ToString("00"), "01")
    End Function

    ''' <summary>
    ''' フォーマットに対応するファイル名を取得します。
    ''' </summary>
    ''' <param name="questionRow">問題番号情報。</param>
    ''' <param name="format">フォーマット。
    ''' <para>{0} : 検定番号</para>
    ''' <para>{1} : 問題番号</para></param>
    ''' <returns>ファイル名。</returns>
    ''' <remarks></remarks>
    Private Shared Function GetFileName(questionRow As MosDataSet.QuestionRow, format As String) As String
        Dim dispTestIndex As Integer = questionRow.TestRow.Sort
        Dim dispQuestionIndex As Integer = questionRow.Number
        ' Both numbers are padded to two digits. For example, Sort 3 and Number 7 with the format
        ' "T{0}_{1}" give "T03_07". Numbers of 100 or more print in full.
        Return String.Format(format, dispTestIndex.ToString("00"), dispQuestionIndex.ToString("00"))
    End Function

#End Region

#Region "結果イメージファイルを作成します。"

    Public Shared Sub OutputResultImagesHtml(dataSource As MosDataSet)

        ' The whole dataset is serialized to XML text and re-read as an XPathDocument for the
        ' transform.
        Dim xpathDocument As New XPathDocument(XmlReader.Create(New StringReader(dataSource.GetXml)))

        Dim transform As New XslCompiledTransform()
        ' The stylesheet is loaded from the installed Files folder on every call.
        transform.Load(FileUtility.GetSourceFileInfo("ResultImages.xslt").FullName)

        ' The output overwrites Work\ResultImages.html, the same file that GetResultImagesFileInfo
        ' points to, and is written as UTF-8.
        Using writer As New XmlTextWriter(FileUtility.GetResultImagesFileInfo.FullName, System.Text.Encoding.UTF8)
            transform.Transform(xpathDocument, writer)
            writer.Close()
        End Using
    End Sub

#End Region

#Region "資料フォルダ用のフォルダ情報を求めます。"

    ''' <summary>
    ''' ファイル拡張子に対応する資料フォルダ情報を取得します。
    ''' </summary>
    ''' <param name="fileInfo">ファイル情報。</param>
    ''' <returns>資料フォルダ情報。</returns>
    ''' <remarks></remarks>
    Private Shared Function GetDocumentDirectory(fileInfo As FileInfo) As DirectoryInfo
        Dim directoryName As String = String.Empty
        ' The extension is lowercased, so ".JPG" and ".jpg" match the same case.
        Select Case fileInfo.Extension.ToLower
            Case ".jpg", ".png", ".gif", ".bmp"
                directoryName = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
            Case ".avi", ".mpg", ".wmv"
                directoryName = Environment.GetFolderPath(Environment.SpecialFolder.MyVideos)
            Case ".dotx"
                ' This name test is case-sensitive. Only .dotx files whose name contains "Building
                ' Blocks" go to the roaming building blocks folder, and any other .dotx goes to My
                ' Documents.
                If fileInfo.Name.Contains("Building Blocks") Then
                    Return GetRoamingBuildingBlocksPath()
                Else
                    directoryName = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                End If
            Case ".crtx"
                Return GetRoamingChartsTemplatesPath()
        End Select
        ' Extensions that are not listed fall back to My Documents.
        If String.IsNullOrEmpty(directoryName) Then
            directoryName = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If
        Return New DirectoryInfo(directoryName)
    End Function

#End Region

#Region "OfficeUiSettings バックアップディレクトリ情報を求めます。"

    Public Shared Function GetOfficeUiSettingsDirectory() As DirectoryInfo
        Dim rootName As String = "Microsoft\Office"
        Dim local As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
        ' Returns the Office folder under local application data. The folder is not created here,
        ' so GetFiles on it throws if it is absent.
        Return New DirectoryInfo(Path.Combine(local.FullName, rootName))
    End Function

    Private Shared Function GetOfficeUiSettingsBackupDirectory() As DirectoryInfo
        Dim backupRoot As String = "Backup\Microsoft\Office"
        ' The backup lives under Work, so RemoveAllInWork deletes these backups, while the created
        ' folder itself remains.
        Dim directory As New DirectoryInfo(Path.Combine(WorkPath.FullName, backupRoot))
        If Not directory.Exists Then directory.Create()
        Return directory
    End Function

#End Region

#Region "OfficeUiSettings を操作します。"

    Public Shared Sub BackupOfficeUiSettings()
        ' Only *.officeUI files directly in the folder are copied, and each one overwrites an
        ' earlier backup of the same name.
        For Each file As FileInfo In GetOfficeUiSettingsDirectory.GetFiles("*" & OfficeUiExtension)
            Dim copyTo As String = Path.Combine(GetOfficeUiSettingsBackupDirectory.FullName, file.Name)
            file.CopyTo(copyTo, True)
        Next
    End Sub

    Public Shared Sub DeleteOfficeUiSettings()
        ' Files that exist only in the live folder are removed, and nothing is restored here.
        For Each settingsFile As FileInfo In GetOfficeUiSettingsDirectory.GetFiles("*" & OfficeUiExtension)
            settingsFile.Delete()
        Next
    End Sub

    Public Shared Sub RestoreOfficeUiSettings()
        Dim local As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
        ' Deleting first means settings files that are absent from the backup do not survive the
        ' restore.
        DeleteOfficeUiSettings()
        For Each backup As FileInfo In GetOfficeUiSettingsBackupDirectory.GetFiles("*" & OfficeUiExtension)
            Dim copyTo As String = Path.Combine(GetOfficeUiSettingsDirectory.FullName, backup.Name)
            backup.CopyTo(copyTo, True)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' 結果ファイルを移動します。
    ''' </summary>
    ''' <param name="from">移動元ディレクトリ。</param>
    ''' <param name="to">移動先ディレクトリ。</param>
    ''' <remarks></remarks>
    Public Shared Sub MoveResultData(from As DirectoryInfo, [to] As DirectoryInfo)
        ' This is the same "{namespace}.Result.dat" name that ResultDataFileName builds.
        Dim resultFileName As String = String.Format(TestResultDataSetFileNameFormat, AssemblyUtility.GetNamespace(Nothing))

        Dim fromFileInfo As New FileInfo(Path.Combine(from.FullName, resultFileName))
        Dim toFileInfo As New FileInfo(Path.Combine([to].FullName, resultFileName))

        ' Nothing is moved when the source file is missing or when both paths are the same apart
        ' from letter case.
        If fromFileInfo.Exists AndAlso (Not fromFileInfo.FullName.Equals(toFileInfo.FullName, StringComparison.OrdinalIgnoreCase)) Then
            ' MoveTo fails if the destination exists, so any file already there is deleted first
            ' and the moved file replaces it.
            If toFileInfo.Exists Then toFileInfo.Delete()
            fromFileInfo.MoveTo(toFileInfo.FullName)
        End If
    End Sub
End Class
