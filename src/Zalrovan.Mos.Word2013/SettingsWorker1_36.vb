' Saves AutoWordSelect from the registry at backup, sets it to 0 on removal, and puts the saved
' value back on restore.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker1_36
	Inherits AbstractSettingsWorker

	Private Shared _value As Integer

	Protected Overrides Sub BackupSettingsInner()
		_value = WordRegistry(Of Integer).AutoWordSelect.GetValueByRegistry
	End Sub
	Protected Overrides Sub RemoveBackupSettingsInner()
		' Resets the Shared field to 0, so a later restore writes 0.
		_value = Nothing
	End Sub
	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).AutoWordSelect.SetValueToRegistry(0)
	End Sub
	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).AutoWordSelect.SetValueToRegistry(_value)
	End Sub

End Class
