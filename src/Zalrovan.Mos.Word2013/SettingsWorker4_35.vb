' Backs up the Settings registry value as a whole byte array and restores that array unchanged.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker4_35
	Inherits AbstractSettingsWorker

	Private Shared _settings() As Byte

	Protected Overrides Sub BackupSettingsInner()
		_settings = WordRegistry(Of Byte()).Settings.GetValueByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		_settings = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		Dim currentSettings() As Byte = WordRegistry(Of Byte()).Settings.GetValueByRegistry
		' Only this one byte changes before the array is written back. The array needs at least
		' 909 bytes, or the indexing throws.
		currentSettings(908) = 27
		WordRegistry(Of Byte()).Settings.SetValueToRegistry(currentSettings)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Byte()).Settings.SetValueToRegistry(_settings)
	End Sub
End Class
