' Backs up and restores two files as one unit: Normal.dotm from the roaming Microsoft\Templates
' folder and MSO1033.acl from Microsoft\Office. Each is moved into the backup folder and later
' moved back. Each file is checked for existence on its own, so either may be missing without
' affecting the other. Removal is empty because moving the files away already clears them.
Imports System.IO
Imports Zalrovan.Mos.Core

Public Class SettingsWorker1_33
	Inherits AbstractSettingsWorker

	Private Const NomalDotFileName As String = "Normal.dotm"
	Private Const AclFileName As String = "MSO1033.acl"

	Protected Overrides Sub BackupSettingsInner()
		Dim NormalDotmInfo As FileInfo = GetNormalDotmInfo()
		If NormalDotmInfo.Exists Then
			' If this move throws, the method ends before MSO1033.acl is backed up.
			NormalDotmInfo.MoveTo(Path.Combine(GetBackupPath().FullName, NormalDotmInfo.Name))
		End If

		Dim MSO1033aclInfo As FileInfo = GetMSO1033aclInfo()
		If MSO1033aclInfo.Exists Then
			MSO1033aclInfo.MoveTo(Path.Combine(GetBackupPath().FullName, MSO1033aclInfo.Name))
		End If
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		Dim BackupedNormalDotFileInfo As New FileInfo(Path.Combine(GetBackupPath().FullName, NomalDotFileName))
		Dim NormalDotFileInfo As FileInfo = GetNormalDotmInfo()

		' The live file is deleted first because MoveTo throws when the target path exists.
		If NormalDotFileInfo.Exists Then
			NormalDotFileInfo.Delete()
		End If

		If BackupedNormalDotFileInfo.Exists Then
			BackupedNormalDotFileInfo.MoveTo(GetNormalDotmInfo().FullName)
		End If

		' The second file follows the same delete-then-move order, whether or not Normal.dotm was
		' found.
		Dim BackupedMso1033aclInfo = New FileInfo(Path.Combine(GetBackupPath().FullName, AclFileName))
		Dim Mso1033aclInfo As FileInfo = GetMSO1033aclInfo()
		If Mso1033aclInfo.Exists Then
			Mso1033aclInfo.Delete()
		End If

		If BackupedMso1033aclInfo.Exists Then
			BackupedMso1033aclInfo.MoveTo(GetMSO1033aclInfo().FullName)
		End If
	End Sub

	''' <summary>
	''' SettingsWorker3_34 also calls this when it backs up Normal.dotm.
	''' </summary>
	Friend Shared Function GetNormalDotmInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetTemplatePath().FullName, NomalDotFileName))
	End Function
	Private Shared Function GetMSO1033aclInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetRoamingOfficePath().FullName, AclFileName))
	End Function
	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim RoamingPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(RoamingPath.FullName, "Microsoft\Templates"))
	End Function
	Private Shared Function GetRoamingOfficePath() As DirectoryInfo
		Dim RoamingPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(RoamingPath.FullName, "Microsoft\Office"))
	End Function

End Class
