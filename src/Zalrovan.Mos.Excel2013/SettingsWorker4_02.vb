' Restore deletes every file named e04-02 or 物件一覧_bp, with any extension, from the top level of
' the user's Documents folder. The other steps do nothing.
Imports System.IO

Imports Zalrovan.Mos.Core


Public Class SettingsWorker4_02
    Inherits AbstractSettingsWorker

    Protected Overrides Sub BackupSettingsInner()
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner()
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
    End Sub


    Protected Overrides Sub RestoreSettingsInner()
        DeleteFile("e04-02")
        DeleteFile("物件一覧_bp")
    End Sub


    ''' <summary>
    ''' The extension of fileName is dropped and replaced by a wildcard, so a name without an
    ''' extension is used as it stands.
    ''' </summary>
    Private Sub DeleteFile(ByVal fileName As String)
        Dim folder As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        Dim targetName = IO.Path.GetFileNameWithoutExtension(fileName) + ".*"
        Dim fileList As FileInfo() = folder.GetFiles(targetName)
        For Each item In fileList
            item.Delete()
        Next
    End Sub

End Class
