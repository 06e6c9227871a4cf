' Moves Normal.dotm from the roaming Microsoft\Templates folder into the backup folder and back on
' restore. Removal is empty because the file is already gone after backup.
Imports System.IO

Imports Zalrovan.Mos.Core

Public Class SettingsWorker3_34
		Inherits AbstractSettingsWorker

		Private Const NomalDotFileName As String = "Normal.dotm"

		Protected Overrides Sub BackupSettingsInner()
			' Locates the file through SettingsWorker1_33, whose GetNormalDotmInfo builds the same
			' Templates\Normal.dotm path as this class's own, so backup and restore act on one
			' file.
			Dim NormalDotmInfo As FileInfo = SettingsWorker1_33.GetNormalDotmInfo()
			If NormalDotmInfo.Exists Then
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

			' The live file is deleted first because MoveTo throws when the target exists.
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
