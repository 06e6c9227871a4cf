' Saves DisableBootToOfficeStart from the registry at backup, writes 0 on removal, and writes the
' saved value back on restore.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker3_31
	Inherits AbstractSettingsWorker

	Private Shared _disableBootToOfficeStart As Integer

	Protected Overrides Sub BackupSettingsInner()
		_disableBootToOfficeStart = WordRegistry(Of Integer).DisableBootToOfficeStart.GetValueByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		' Nothing is 0 for an Integer, so a restore after clearing the backup writes 0, the same
		' as removal.
		_disableBootToOfficeStart = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).DisableBootToOfficeStart.SetValueToRegistry(0)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).DisableBootToOfficeStart.SetValueToRegistry(_disableBootToOfficeStart)
	End Sub
End Class
