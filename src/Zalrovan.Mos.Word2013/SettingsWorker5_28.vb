' Moves Sources.xml from the roaming Microsoft\Bibliography folder into the backup folder and back
' on restore. Because backup moves the file instead of copying it, the live file is already absent
' afterwards, so both removal methods are empty.
Imports System.IO
Imports Zalrovan.Mos.Core

Public Class SettingsWorker5_28
	Inherits AbstractSettingsWorker

	Private Const SourceFileName As String = "Sources.xml"

	Protected Overrides Sub BackupSettingsInner()
		Dim SourceInfo As FileInfo = GetSourceFileInfo()
		If SourceInfo.Exists Then
			' MoveTo throws if the backup folder already holds a Sources.xml.
			SourceInfo.MoveTo(Path.Combine(GetBackupPath().FullName, SourceInfo.Name))

		End If
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		Dim BackupSourceInfo As New FileInfo(Path.Combine(GetBackupPath().FullName, SourceFileName))
		Dim SourceInfo As FileInfo = GetSourceFileInfo()

		' The live file is deleted first because MoveTo cannot overwrite. If nothing was backed
		' up, restore leaves no Sources.xml.
		If SourceInfo.Exists Then
			SourceInfo.Delete()
		End If

		If BackupSourceInfo.Exists Then
			BackupSourceInfo.MoveTo(GetSourceFileInfo().FullName)
		End If
	End Sub


	Friend Shared Function GetSourceFileInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetBibliographyPath().FullName, SourceFileName))
	End Function

	''' <summary>
	''' Returns the Bibliography folder.
	''' </summary>
	Private Shared Function GetBibliographyPath() As DirectoryInfo
		Dim RoamingPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(RoamingPath.FullName, "Microsoft\Bibliography"))
	End Function

End Class
