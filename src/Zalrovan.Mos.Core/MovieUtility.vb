' Finds and plays the movie for a test question. GetMovieFileInfo builds a file name from the
' test's sort order and the question number. It looks first under the machine's common Videos
' folder and then under a WinRoot\Users\Public\Videos tree on each ready drive. PlayMovie shows a
' message when no file is found; otherwise it runs the external movie player on the file and waits
' until the player exits.
Imports System.IO

Public Class MovieUtility

    ''' <summary>
    ''' 動画の再生
    ''' </summary>
    ''' <param name="questionRow"></param>
    Public Shared Sub PlayMovie(questionRow As MosDataSet.QuestionRow)
        Dim movieFileInfo = GetMovieFileInfo(questionRow)

        ' GetMovieFileInfo returns only files that existed when it checked, so the Exists test
        ' here also catches a file removed since then.
        If movieFileInfo Is Nothing OrElse Not movieFileInfo.Exists Then
            MessageBox.Show(My.Resources.MessageMovieNone, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Return
        Else
            ' MoviePlayer起動
            Dim playerExeFileInfo As FileInfo = FileUtility.MoviePlayerFileInfo

            Dim movieFile As String = movieFileInfo.FullName

            Dim startInfo As New ProcessStartInfo
            startInfo.FileName = playerExeFileInfo.FullName
            startInfo.Arguments = movieFileInfo.FullName

            Dim playerProcess As Process = Process.Start(startInfo)

            ' WaitForExit blocks the calling thread until the player process ends, so PlayMovie
            ' does not return while the movie is playing.
            playerProcess.WaitForExit()
        End If

    End Sub

    ''' <summary>
    ''' 動画ファイル情報の取得
    ''' </summary>
    ''' <param name="questionRow"></param>
    Public Shared Function GetMovieFileInfo(questionRow As MosDataSet.QuestionRow) As FileInfo
        Dim sTarget As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonVideos)

        ' The first place searched is CommonVideos, then the movie directory resource, then the
        ' course name.
        Dim RootPath As String = System.IO.Path.Combine(sTarget, My.Resources.MovieDirectoryName, AssemblyUtility.GetCourseName())
        ' Both numbers are zero-padded to two digits: Sort 3 and Number 7 become "03" and "07" as
        ' arguments {0} and {1} of the course's format string, and values of 100 or more keep all
        ' their digits.
        Dim FileName As String = String.Format(AssemblyUtility.GetMovieFileNameFormat(), questionRow.TestRow.Sort.ToString.PadLeft(2, "0"c), questionRow.Number.ToString.PadLeft(2, "0"c))
        Dim filePath As String = System.IO.Path.Combine(RootPath, FileName)

        ' マイビデオにあればそれを返す。
        Dim targetFileInfo As New FileInfo(filePath)
        ' A file found under the common Videos folder is returned before any drive is searched.
        If targetFileInfo.Exists Then
            Return targetFileInfo
        End If

        ' マイビデオになければ、USBのパスを調べる。
        For Each drive As DriveInfo In My.Computer.FileSystem.Drives

            ' Drives that are not ready, such as an empty removable drive, are skipped.
            If Not drive.IsReady Then
                Continue For
            End If

            ' Each drive is checked for WinRoot\Users\Public\Videos\MOS模擬テスト動画, then the course
            ' name, then the file; when any level is missing, the search moves on to the next
            ' drive.
            Dim folderPath As String = System.IO.Path.Combine(drive.RootDirectory.FullName, "WinRoot")
            Dim folderInfo As New DirectoryInfo(folderPath)
            If Not folderInfo.Exists Then
                Continue For
            End If

            folderPath = System.IO.Path.Combine(folderInfo.FullName, "Users")
            folderInfo = New DirectoryInfo(folderPath)
            If Not folderInfo.Exists Then
                Continue For
            End If

            folderPath = System.IO.Path.Combine(folderInfo.FullName, "Public")
            folderInfo = New DirectoryInfo(folderPath)
            If Not folderInfo.Exists Then
                Continue For
            End If

            folderPath = System.IO.Path.Combine(folderInfo.FullName, "Videos")
            folderInfo = New DirectoryInfo(folderPath)
            If Not folderInfo.Exists Then
                Continue For
            End If

            folderPath = System.IO.Path.Combine(folderInfo.FullName, "MOS模擬テスト動画")
            folderInfo = New DirectoryInfo(folderPath)
            If Not folderInfo.Exists Then
                Continue For
            End If

            Dim CourseName = AssemblyUtility.GetCourseName()
            folderPath = Path.Combine(folderInfo.FullName, CourseName)
            folderInfo = New DirectoryInfo(folderPath)
            If Not folderInfo.Exists Then
                Continue For
            End If

            filePath = Path.Combine(folderInfo.FullName, FileName)
            targetFileInfo = New FileInfo(filePath)
            If Not targetFileInfo.Exists Then
                Continue For
            End If

            ' The first drive, in enumeration order, that holds the file wins.
            Return targetFileInfo
        Next
        ' Nothing means no location held the file, which PlayMovie reports with a message.
        Return Nothing
    End Function
End Class
