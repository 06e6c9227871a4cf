' Moves Normal.dotm out of the roaming Microsoft\Templates folder at backup and moves it back at
' restore, replacing any template created in between. Removal does nothing since the file is
' already gone.
Imports System.IO
Imports Zalrovan.Mos.Core

Public Class SettingsWorker4_28
	Inherits AbstractSettingsWorker

	Private Const NomalDotFileName As String = "Normal.dotm"

	Protected Overrides Sub BackupSettingsInner()
		Dim NormalDotmInfo As FileInfo = GetNormalDotmInfo()
		If NormalDotmInfo.Exists Then
			' Throws if the backup folder already contains Normal.dotm, such as after two backups
			' without a restore.
			NormalDotmInfo.MoveTo(Path.Combine(GetBackupPath().FullName, NormalDotmInfo.Name))
		End If
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		Dim BackupedNormalDotFileInfo As New FileInfo(Path.Combine(GetBackupPath().FullName, NomalDotFileName))
		Dim NormalDotFileInfo As FileInfo = GetNormalDotmInfo()

		' This must happen before MoveTo, which throws when its target exists.
		If NormalDotFileInfo.Exists Then
			NormalDotFileInfo.Delete()
		End If

		If BackupedNormalDotFileInfo.Exists Then
			BackupedNormalDotFileInfo.MoveTo(GetNormalDotmInfo().FullName)
		End If
	End Sub

	Friend Shared Function GetNormalDotmInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetTemplatePath().FullName, NomalDotFileName))
	End Function

	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim RoamingPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(RoamingPath.FullName, "Microsoft\Templates"))
	End Function

End Class
