' Only restore does any work: it deletes a named workbook from the user's Documents folder, and
' the backup and removal steps are left empty.
Imports System.IO

Imports Zalrovan.Mos.Core


Public Class SettingsWorker3_36
    Inherits AbstractSettingsWorker

    Private Const FileName As String = "請求書_bp.xlsm"

    Protected Overrides Sub BackupSettingsInner()
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner()
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
    End Sub

    Protected Overrides Sub RestoreSettingsInner()
        VerifyFile(FileName)
    End Sub


    ''' <summary>
    ''' If the exact file exists, only that file is deleted. Otherwise every file in Documents with
    ''' the same base name and any extension is deleted, such as 請求書_bp.xlsx. The result is always
    ''' False, and restore ignores it.
    ''' </summary>
    Private Function VerifyFile(ByVal fileName As String) _
        As Boolean

        Dim folder As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        Dim file As New FileInfo(IO.Path.Combine(folder.FullName, fileName))

        If file.Exists Then
            file.Delete()
        Else
            Dim targetName = IO.Path.GetFileNameWithoutExtension(fileName) + ".*"
            Dim fileList As FileInfo() = folder.GetFiles(targetName)
            For Each item In fileList
                item.Delete()
            Next
        End If

        Return False
    End Function
End Class
