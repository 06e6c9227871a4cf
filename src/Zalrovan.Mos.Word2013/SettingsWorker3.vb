' Saves the VBAWarnings and AccessVBOM registry values together and sets both to 1 on removal. On
' restore it writes both saved values back, in the same order they were read.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker3
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Both fields are Shared, so every instance reads and overwrites the same saved pair.
	''' </summary>
	Private Shared _vbaWarnings As Integer
	Private Shared _accessVBOM As Integer

	Protected Overrides Sub BackupSettingsInner()
		_vbaWarnings = WordRegistry(Of Integer).VBAWarnings.GetValueByRegistry
		_accessVBOM = WordRegistry(Of Integer).AccessVBOM.GetValueByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		_vbaWarnings = Nothing
		_accessVBOM = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).VBAWarnings.SetValueToRegistry(1)
		WordRegistry(Of Integer).AccessVBOM.SetValueToRegistry(1)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).VBAWarnings.SetValueToRegistry(_vbaWarnings)
		WordRegistry(Of Integer).AccessVBOM.SetValueToRegistry(_accessVBOM)
	End Sub
End Class
