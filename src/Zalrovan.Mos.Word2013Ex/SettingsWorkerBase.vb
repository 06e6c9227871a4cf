' Backs up and restores Word's per-user profile files: Normal.dotm in the Templates folder, plus
' the building-blocks, theme colors, theme fonts and QuickStyles folders under roaming application
' data. Backup copies each existing folder into the backup path, deletes its top-level files, and
' moves Normal.dotm there. Restore empties the live folders and moves the backed-up files back.
' Derived workers name one building-blocks file that is left alone, and the remove steps here do
' nothing.
Imports System.IO
Imports Zalrovan.Mos.Core

Public MustInherit Class SettingsWorkerBase
	Inherits AbstractSettingsWorker

	Private Const NOMAL_DOT_FILE_NAME = "Normal.dotm"

	''' <summary>
	''' A file with this exact name is neither deleted on backup nor moved back on restore. Passing
	''' Nothing, as the other folders do, matches no file, since Equals(Nothing) is False.
	''' </summary>
	Protected MustOverride ReadOnly Property IngoreBuildinBlockFileName() As String

	Protected Overrides Sub BackupSettingsInner()
		BackupBuildingBlocks()
		BackupNormaldotm()
		BackupThemeColors()
		BackupThemeFonts()
		BackupQuickStyles()
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		RestoreBuildingBlocks()
		ResotreNormaldotm()
		RestoreThemeColors()
		RestoreThemeFonts()
		RestoreQuickStyles()
	End Sub

	Private Sub BackupBuildingBlocks()
		Dim dirInfo As DirectoryInfo = GetRoamingBuildingBlocksPath()
		BackupDirectory(dirInfo, IngoreBuildinBlockFileName)
	End Sub

	Private Sub RestoreBuildingBlocks()
		' The backup copy lives in a subfolder named after the live folder's last segment, which
		' is where BackupDirectory put it.
		Dim backupDirInfo As New DirectoryInfo(Path.Combine(GetBackupPath().FullName, GetRoamingBuildingBlocksPath().Name))
		Dim originalDirInfo As DirectoryInfo = GetRoamingBuildingBlocksPath()
		RestoreDirectory(backupDirInfo, originalDirInfo, IngoreBuildinBlockFileName)
	End Sub

	Friend Shared Function GetRoamingBuildingBlocksPath() As DirectoryInfo
		Dim tempPath As String = String.Empty
		' The checks run in order, so when both are detected the EXTENSION_15 path wins; when
		' neither is, tempPath stays empty.
		If Word15Manager.Instance.IsInstalledApplication Then
			tempPath = String.Format("Microsoft\Document Building Blocks\1041\{0}", Word15Manager.EXTENSION_15)
		ElseIf Word15Manager.Instance.IsInstalled2016Application Then
			tempPath = String.Format("Microsoft\Document Building Blocks\1041\{0}", Word15Manager.EXTENSION_16)
		End If

		If String.IsNullOrEmpty(tempPath) Then
			Return Nothing
		End If

		' ApplicationData is the roaming profile folder, so the result is the Document Building
		' Blocks subfolder for the chosen extension inside its Microsoft folder.
		Dim roamingDirInfo = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(roamingDirInfo.FullName, tempPath))
	End Function

	Private Sub BackupNormaldotm()
		Dim fileInfo As FileInfo = GetNormalDotmInfo()
		If fileInfo.Exists Then
			Dim backupFilePath As String = Path.Combine(GetBackupPath.FullName, fileInfo.Name)
			' This is a move, not a copy, so Normal.dotm is absent from its usual place until
			' restore moves it back.
			fileInfo.MoveTo(backupFilePath)
		End If
	End Sub

	Private Sub ResotreNormaldotm()
		Dim backFileInfo = New FileInfo(Path.Combine(GetBackupPath().FullName, NOMAL_DOT_FILE_NAME))
		Dim fileInfo As FileInfo = GetNormalDotmInfo()
		' The live file is deleted first because FileInfo.MoveTo raises an IOException when the
		' destination already exists.
		If fileInfo.Exists Then
			fileInfo.Delete()
		End If
		' When no backed-up Normal.dotm exists, the live one is still deleted and nothing replaces
		' it.
		If backFileInfo.Exists Then
			backFileInfo.MoveTo(GetNormalDotmInfo().FullName)
		End If
	End Sub

	Friend Shared Function GetNormalDotmInfo() As FileInfo
		' Friend and Shared, so other code in the assembly can locate Normal.dotm without an
		' instance.
		Return New FileInfo(Path.Combine(GetTemplatePath.FullName, NOMAL_DOT_FILE_NAME))
	End Function

	Private Sub BackupThemeColors()
		Dim dirInfo As DirectoryInfo = GetRoamingThemeColorsPath()
		BackupDirectory(dirInfo, Nothing)
	End Sub

	Private Sub RestoreThemeColors()
		Dim backupDirInfo As New DirectoryInfo(Path.Combine(GetBackupPath().FullName, GetRoamingThemeColorsPath().Name))
		Dim originalDirInfo As DirectoryInfo = GetRoamingThemeColorsPath()
		RestoreDirectory(backupDirInfo, originalDirInfo, Nothing)
	End Sub

	Private Shared Function GetRoamingThemeColorsPath() As DirectoryInfo
		Dim roamingDirInfo = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(roamingDirInfo.FullName, "Microsoft\Templates\Document Themes\Theme Colors"))
	End Function

	Private Sub BackupThemeFonts()
		Dim dirInfo As DirectoryInfo = GetRoamingThemeFontsPath()
		BackupDirectory(dirInfo, Nothing)
	End Sub

	Private Sub RestoreThemeFonts()
		Dim backupDirInfo As New DirectoryInfo(Path.Combine(GetBackupPath().FullName, GetRoamingThemeFontsPath().Name))
		Dim originalDirInfo As DirectoryInfo = GetRoamingThemeFontsPath()
		RestoreDirectory(backupDirInfo, originalDirInfo, Nothing)
	End Sub

	Private Shared Function GetRoamingThemeFontsPath() As DirectoryInfo
		Dim roamingDirInfo = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(roamingDirInfo.FullName, "Microsoft\Templates\Document Themes\Theme Fonts"))
	End Function

	Private Sub BackupQuickStyles()
		Dim dirInfo As DirectoryInfo = GetRoamingQuickStylesPath()
		BackupDirectory(dirInfo, Nothing)
	End Sub

	Private Sub RestoreQuickStyles()
		Dim backupDirInfo = New DirectoryInfo(Path.Combine(GetBackupPath.FullName, GetRoamingQuickStylesPath().Name))
		Dim originalDirInfo As DirectoryInfo = GetRoamingQuickStylesPath()
		RestoreDirectory(backupDirInfo, originalDirInfo, Nothing)
	End Sub

	Friend Shared Function GetRoamingQuickStylesPath() As DirectoryInfo
		Dim roamingDirInfo = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(roamingDirInfo.FullName, "Microsoft\QuickStyles"))
	End Function

	Private Sub BackupDirectory(target As DirectoryInfo, ignoreFileName As String)
		'バックアップでフォルダごとをバックアップフォルダに移動
		If target.Exists Then
			' CopyDirectory also copies subfolders, but only top-level files are deleted below, so
			' subfolders remain in the live folder. Without the overwrite flag, it raises an
			' IOException if a same-named file already sits in the backup subfolder.
			My.Computer.FileSystem.CopyDirectory(target.FullName, Path.Combine(GetBackupPath.FullName, target.Name))

			For Each fileInfo As FileInfo In target.GetFiles()
				' The ignored file stays in the live folder, even though it was also copied into
				' the backup.
				If fileInfo.Name.Equals(ignoreFileName) Then
					Continue For
				End If
				Try
					' A file that cannot be deleted raises an IOException and is left in place,
					' and the loop moves on to the rest.
					fileInfo.Delete()
				Catch ex As IOException
				End Try
			Next
		End If
	End Sub

	Private Sub RestoreDirectory(backUp As DirectoryInfo, restoreTo As DirectoryInfo, ignoreFileName As String)
		If restoreTo.Exists Then
			' A file that survives a failed delete is overwritten by the later move of the
			' same name.
			For Each fileInfo As FileInfo In restoreTo.GetFiles()
				Try
					fileInfo.Delete()
				Catch ex As IOException
				End Try
			Next
		End If
		If backUp.Exists Then
			For Each backupFileInfo As FileInfo In backUp.GetFiles()
				' The named file is left in the backup folder rather than moved back.
				If backupFileInfo.Name.Equals(ignoreFileName) Then
					Continue For
				End If

				Try
					' An IOException on one file skips only that file, which then stays in the
					' backup folder.
					My.Computer.FileSystem.MoveFile(backupFileInfo.FullName, Path.Combine(restoreTo.FullName, backupFileInfo.Name), True)
				Catch ex As IOException
				End Try
			Next
		End If
	End Sub

	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim roamingDirInfo = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		' Normal.dotm is looked up directly in this folder, not in a subfolder.
		Return New DirectoryInfo(Path.Combine(roamingDirInfo.FullName, "Microsoft\Templates"))
	End Function

End Class
