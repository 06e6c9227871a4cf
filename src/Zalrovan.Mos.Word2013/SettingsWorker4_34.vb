Imports Zalrovan.Mos.Core

Public Class SettingsWorker4_34
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Shared across all instances; the last backup wins.
	''' </summary>
	Private Shared _livePreview As Integer

	Protected Overrides Sub BackupSettingsInner()
		_livePreview = WordRegistry(Of Integer).LivePreview.GetValueByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		' Integer cannot be Nothing, so this sets 0; a restore after this writes 0.
		_livePreview = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).LivePreview.SetValueToRegistry(1)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).LivePreview.SetValueToRegistry(_livePreview)
	End Sub

End Class
