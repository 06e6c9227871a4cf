' Records Word's AutosaveInterval registry value at backup, sets it to 10 on removal, and writes
' the recorded value back on restore.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker1_34
	Inherits AbstractSettingsWorker

	''' <summary>
	''' The field is Shared and held in memory only, so a restore without a prior backup writes 0.
	''' </summary>
	Private Shared _value As Integer

	Protected Overrides Sub BackupSettingsInner()
		_value = WordRegistry(Of Integer).AutosaveInterval.GetValueByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		'no need to remove registry data
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).AutosaveInterval.SetValueToRegistry(10)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).AutosaveInterval.SetValueToRegistry(_value)
	End Sub
End Class
