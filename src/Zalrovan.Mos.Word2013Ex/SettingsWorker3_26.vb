' Saves the Word AutosaveInterval and KeepUnsavedChanges registry values in shared fields, sets
' them to 10 and 0 for the test, and writes the saved values back on restore. It derives from
' AbstractSettingsWorker directly, so no profile files are moved.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker3_26
	Inherits AbstractSettingsWorker

	Private Shared _autosaveInterval As Integer
	Private Shared _keepUnsavedChanges As Integer

	Protected Overrides Sub BackupSettingsInner()
		_autosaveInterval = WordRegistry(Of Integer).AutosaveInterval.GetValueByRegistry()
		_keepUnsavedChanges = WordRegistry(Of Integer).KeepUnsavedChanges.GetValueByRegistry()
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		_autosaveInterval = Nothing
		_keepUnsavedChanges = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).AutosaveInterval.SetValueToRegistry(10)
		WordRegistry(Of Integer).KeepUnsavedChanges.SetValueToRegistry(0)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).AutosaveInterval.SetValueToRegistry(_autosaveInterval)
		WordRegistry(Of Integer).KeepUnsavedChanges.SetValueToRegistry(_keepUnsavedChanges)
	End Sub
End Class
