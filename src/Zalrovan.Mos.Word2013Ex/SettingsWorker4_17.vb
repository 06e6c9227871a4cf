' Saves the Word ShowAllFormatting registry value in a shared field, sets it to 1 for the test,
' and writes the saved value back on restore.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker4_17
	Inherits AbstractSettingsWorker

	Private Shared _showAllFormatting As Integer

	Protected Overrides Sub BackupSettingsInner()
		_showAllFormatting = WordRegistry(Of Integer).ShowAllFormatting.GetValueByRegistry()
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		_showAllFormatting = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).ShowAllFormatting.SetValueToRegistry(1)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).ShowAllFormatting.SetValueToRegistry(_showAllFormatting)
	End Sub
End Class
