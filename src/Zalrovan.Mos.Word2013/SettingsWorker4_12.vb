' Moves ListGal.dat from the roaming Microsoft\Word folder into the backup folder at backup and
' back at restore. Since the file is moved rather than copied, it is already absent after backup,
' so both removal methods are left empty.
Imports System.IO
Imports Zalrovan.Mos.Core

Public Class SettingsWorker4_12
	Inherits AbstractSettingsWorker

	Private Const ListGalFileName As String = "ListGal.dat"

	Protected Overrides Sub BackupSettingsInner()
		Dim ListGalInfo As FileInfo = GetListGalInfo()
		If ListGalInfo.Exists Then
			' MoveTo throws if ListGal.dat is already in the backup folder.
			ListGalInfo.MoveTo(Path.Combine(GetBackupPath().FullName, ListGalInfo.Name))
		End If
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		Dim BackupedListGalInfo = New FileInfo(Path.Combine(GetBackupPath().FullName, ListGalFileName))
		Dim ListGalInfo As FileInfo = GetListGalInfo()

		' The live file is cleared first because MoveTo does not overwrite. With no backup,
		' restore ends with no ListGal.dat.
		If ListGalInfo.Exists Then
			ListGalInfo.Delete()
		End If

		If BackupedListGalInfo.Exists Then
			BackupedListGalInfo.MoveTo(GetListGalInfo().FullName)
		End If
	End Sub

	Private Shared Function GetListGalInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetRoamingWordPath().FullName, ListGalFileName))
	End Function

	Private Shared Function GetRoamingWordPath() As DirectoryInfo
		Dim RoamingPath = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(RoamingPath.FullName, "Microsoft\Word"))
	End Function

End Class
