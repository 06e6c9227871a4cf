''' <summary>
''' Meets the settings-worker contract for Excel, but its backup, removal, restore and
''' backup-removal steps do nothing.
''' </summary>
Public Class ExcelSettingsWorker
    Inherits AbstractSettingsWorker

    Protected Overrides Sub BackupSettingsInner()
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner()
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
    End Sub

    Protected Overrides Sub RestoreSettingsInner()
    End Sub

End Class
