' Keeps the WordSpellingOptions registry value in a Shared field at backup, writes 5 on removal,
' and writes the kept value back on restore.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker1_35
	Inherits AbstractSettingsWorker

	Private Shared _value As Integer

	Protected Overrides Sub BackupSettingsInner()
		_value = WordRegistry(Of Integer).WordSpellingOptions.GetValueByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		' Nothing on an Integer is 0, so a restore after this writes 0.
		_value = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).WordSpellingOptions.SetValueToRegistry(5)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).WordSpellingOptions.SetValueToRegistry(_value)
	End Sub
End Class
