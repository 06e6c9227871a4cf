' Backs up two files by moving them into the backup folder and moves them back on restore:
' Normal.dotm from the roaming Microsoft\Templates folder, and Building Blocks.dotx from a
' version-specific Document Building Blocks folder. Which building blocks folder is used depends
' on what Word15Manager reports, so backup and restore must see the same installation to touch the
' same file. Removal is empty because the moves already clear the live files.
Imports System.IO
Imports Zalrovan.Mos.Core

Public Class SettingsWorker3_10
	Inherits AbstractSettingsWorker

	Private Const NomalDotFileName As String = "Normal.dotm"
	Private Const BuildingBlocksFileName As String = "Building Blocks.dotx"

	Protected Overrides Sub BackupSettingsInner()
		Dim NormalDotmInfo As FileInfo = GetNormalDotmInfo()
		If NormalDotmInfo.Exists Then
			NormalDotmInfo.MoveTo(Path.Combine(GetBackupPath().FullName, NormalDotmInfo.Name))
		End If

		Dim BuildingBlocksInfo As FileInfo = GetBuildingBlocksInfo()
		If BuildingBlocksInfo.Exists Then
			BuildingBlocksInfo.MoveTo(Path.Combine(GetBackupPath().FullName, BuildingBlocksInfo.Name))
		End If
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		Dim BackupedNormalDotFileInfo As New FileInfo(Path.Combine(GetBackupPath().FullName, NomalDotFileName))
		Dim NormalDotFileInfo As FileInfo = GetNormalDotmInfo()

		If NormalDotFileInfo.Exists Then
			NormalDotFileInfo.Delete()
		End If

		If BackupedNormalDotFileInfo.Exists Then
			BackupedNormalDotFileInfo.MoveTo(GetNormalDotmInfo().FullName)
		End If

		Dim BackupedBuildingBlocksInfo As New FileInfo(Path.Combine(GetBackupPath().FullName, BuildingBlocksFileName))
		Dim BuildingBlocksInfo As FileInfo = GetBuildingBlocksInfo()

		' This uses the same delete-then-move order as for Normal.dotm, since MoveTo cannot
		' overwrite an existing file.
		If BuildingBlocksInfo.Exists Then
			BuildingBlocksInfo.Delete()
		End If

		If BackupedBuildingBlocksInfo.Exists Then
			BackupedBuildingBlocksInfo.MoveTo(GetBuildingBlocksInfo().FullName)
		End If
	End Sub


	Friend Shared Function GetNormalDotmInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetTemplatePath().FullName, NomalDotFileName))
	End Function

	Friend Shared Function GetBuildingBlocksInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetBuildingBlocksPath().FullName, BuildingBlocksFileName))
	End Function

	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim RoamingPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(RoamingPath.FullName, "Microsoft\Templates"))
	End Function

	''' <summary>
	''' Picks the subfolder by installed version. When IsInstalledApplication is true the path ends
	''' in 1041\15, for example %AppData%\Microsoft\Document Building Blocks\1041\15, and the 2016
	''' check is not consulted. Otherwise, a true IsInstalled2016Application gives 1041\16.
	''' </summary>
	Private Shared Function GetBuildingBlocksPath() As DirectoryInfo
		Dim strSubPath As String = String.Empty
		If Word15Manager.Instance.IsInstalledApplication Then
			strSubPath = String.Format("Microsoft\Document Building Blocks\1041\{0}", "15")
		ElseIf Word15Manager.Instance.IsInstalled2016Application Then
			strSubPath = String.Format("Microsoft\Document Building Blocks\1041\{0}", "16")
		End If
		' Returns Nothing when neither check holds. GetBuildingBlocksInfo reads FullName from the
		' result, so its callers depend on one check holding.
		If String.IsNullOrEmpty(strSubPath) Then Return Nothing
		Dim RoamingPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(RoamingPath.FullName, strSubPath))
	End Function
End Class
