Imports System.IO
Imports Zalrovan.Mos.Core

''' <summary>
''' Only deletes a file, and only in real mode. Nothing is saved or restored, so the
''' deletion is permanent.
''' </summary>
Public Class SettingsWorker5_10
	Inherits AbstractSettingsWorker

	Protected Overrides Sub BackupSettingsInner()
		If (Core.TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real) Then
			Dim targetFile As FileInfo = FileUtility.ResourceFileInDocument(New FileInfo("食用編.docx"))
			If targetFile.Exists Then
				targetFile.Delete()
				' Refresh makes later reads of targetFile report Exists as False.
				targetFile.Refresh()
			End If
		End If
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		' 何もしない
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		' 何もしない
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		' 何もしない
	End Sub
End Class
