Imports System.IO

''' <summary>
''' 出題前に Office の設定をバックアップして出題用に変更し、採点後に元に戻すクラス
''' </summary>
Public MustInherit Class AbstractSettingsWorker

    ''' <summary>
    ''' 元の設定をバックアップしてから、出題用の設定をします。
    ''' </summary>
    Public Sub InitializeSettings()
        ' The backup has to be taken before anything changes, or the restore would only get back
        ' the exam settings.
        BackupSettingsInner()
        RemoveSettingsInner()
    End Sub

    ''' <summary>
    ''' 元の設定に復元してから、バックアップしていた設定を削除します。
    ''' </summary>
    Public Sub FinalizeSettings()
        ' Restoring has to come before the backup is removed, because the restore reads from that
        ' backup.
        RestoreSettingsInner()
        RemoveBackupSettingsInner()
    End Sub

    ''' <summary>元の設定をバックアップします。</summary>
    Protected MustOverride Sub BackupSettingsInner()

    ''' <summary>出題用の設定をします。</summary>
    Protected MustOverride Sub RemoveSettingsInner()

    ''' <summary>元の設定に復元します。</summary>
    Protected MustOverride Sub RestoreSettingsInner()

    ''' <summary>バックアップしていた設定を削除します。</summary>
    Protected MustOverride Sub RemoveBackupSettingsInner()

    ''' <summary>
    ''' バックアップ先のフォルダを取得します。フォルダがない場合は作成します。
    ''' </summary>
    Protected Function GetBackupPath() As DirectoryInfo
        ' The folder comes from FileUtility, so every worker shares the same backup location.
        Return FileUtility.BackupPath
    End Function

End Class
