' Saves the TypedURLs registry entries as a name-to-value dictionary at backup and writes an empty
' dictionary on removal. On restore it writes the saved dictionary back.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker4_32
	Inherits AbstractSettingsWorker

	''' <summary>
	''' The field is Shared, so all instances share one saved set of entries.
	''' </summary>
	Private Shared _typedURLs As Dictionary(Of String, Object)

	Protected Overrides Sub BackupSettingsInner()
		_typedURLs = WordRegistry(Of Dictionary(Of String, Object)).TypedURLs.GetValuesByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		_typedURLs = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Dictionary(Of String, Object)).TypedURLs.SetValuesToRegistry(New Dictionary(Of String, Object))
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Dictionary(Of String, Object)).TypedURLs.SetValuesToRegistry(_typedURLs)
	End Sub

End Class
