' Saves and restores Word user settings so a task can run from a known state and the user's own
' state can be put back afterwards. The file-based workers move ListGal.dat from the roaming Word
' folder, or Normal.dotm from the roaming Templates folder, into the folder from GetBackupPath. On
' restore they delete the current file and move the saved one back. The registry workers keep the
' original value in a Shared field between backup and restore and write a fixed value while the
' task runs. Backup must come before restore, because restore reads only what backup moved or
' stored.
Imports Microsoft.Office.Interop
Imports System.IO
Imports Zalrovan.Mos.Core


''' <summary>ListGalのBackupを担うハンドラです。</summary>
Public Class SettingsWorker6_08
	Inherits AbstractSettingsWorker

	''' <summary>
	''' The same name is joined to both the Word folder and the backup folder, so the saved copy
	''' keeps the original name.
	''' </summary>
	Private Const ListGalFileName As String = "ListGal.dat"

	''' <summary>元の設定をバックアップします。</summary>
	Protected Overrides Sub BackupSettingsInner()
		Dim listGal = GetListGalInfo()
		If listGal.Exists Then
			' The file is moved, not copied, so Word has no ListGal.dat until it is restored.
			' FileInfo.MoveTo throws IOException if the backup folder already holds a file with
			' this name.
			listGal.MoveTo(Path.Combine(GetBackupPath.FullName, listGal.Name))
		End If
	End Sub

	''' <summary>バックアップしていた設定を削除します。</summary>
	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	''' <summary>出題用の設定をします。</summary>
	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	''' <summary>元の設定に復元します。</summary>
	Protected Overrides Sub RestoreSettingsInner()

		' Built from the constant, which matches listGal.Name used at backup, so both steps
		' address the same file.
		Dim backupedListGal = New FileInfo(Path.Combine(GetBackupPath.FullName, ListGalFileName))

		Dim ListGal = GetListGalInfo()
		' Removes any file created during the task so the move back does not collide. If nothing
		' was backed up, this still leaves no file, which matches the state found at backup.
		If ListGal.Exists Then
			ListGal.Delete()
		End If

		If backupedListGal.Exists Then
			backupedListGal.MoveTo(GetListGalInfo.FullName)
		End If
	End Sub

	''' <summary>
	''' Returns a new FileInfo on each call, so Exists reflects the disk at the time of that call.
	''' </summary>
	Private Shared Function GetListGalInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetRoamingWordPath.FullName, ListGalFileName))
	End Function

	''' <summary>Wordファイルのパスを取得します。</summary>
	''' <returns>Wordファイルのパス</returns>
	Private Shared Function GetRoamingWordPath() As DirectoryInfo
		' ApplicationData is the current user's roaming AppData folder.
		Dim appRoamingPath = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(appRoamingPath.FullName, "Microsoft\Word"))
	End Function

End Class

''' <summary>Normal.dotmのBackupを担うハンドラです。</summary>
Public Class SettingsWorker6_13
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Joined to the roaming Templates folder; the name must match the file moved at backup,
	''' because restore looks for it under this name.
	''' </summary>
	Private Const NomalDotFileName As String = "Normal.dotm"

	''' <summary>元の設定をバックアップします。</summary>
	Protected Overrides Sub BackupSettingsInner()
		Dim normalDotm = GetNormalDotmInfo()
		If normalDotm.Exists Then
			' A move, so Word starts without the user's Normal.dotm until restore. MoveTo throws
			' IOException if a file with this name is already in the backup folder.
			normalDotm.MoveTo(Path.Combine(GetBackupPath.FullName, normalDotm.Name))
		End If
	End Sub

	''' <summary>バックアップしていた設定を削除します。</summary>
	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	''' <summary>出題用の設定をします。</summary>
	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	''' <summary>元の設定に復元します。</summary>
	Protected Overrides Sub RestoreSettingsInner()

		Dim backupedNormalDotm = New FileInfo(Path.Combine(GetBackupPath.FullName, NomalDotFileName))

		Dim normalDotm = GetNormalDotmInfo()
		' Deletes the Normal.dotm produced during the task first, so the saved file can be moved
		' back without IOException.
		If normalDotm.Exists Then
			normalDotm.Delete()
		End If

		If backupedNormalDotm.Exists Then
			backupedNormalDotm.MoveTo(GetNormalDotmInfo.FullName)
		End If
	End Sub

	''' <summary>
	''' Friend, so other code in this assembly can locate the live Normal.dotm.
	''' </summary>
	Friend Shared Function GetNormalDotmInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetTemplatePath.FullName, NomalDotFileName))
	End Function

	''' <summary>Wordのテンプレートファイルのパスを取得します。</summary>
	''' <returns>Wordのテンプレートファイルのパス</returns>
	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim appRoamingPath = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(appRoamingPath.FullName, "Microsoft\Templates"))
	End Function

End Class

''' <summary>Normal.dotmのBackupを担うハンドラです。</summary>
Public Class SettingsWorker6_27
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Same backup, delete-then-move-back restore pattern as SettingsWorker6_13.
	''' </summary>
	Private Const NomalDotFileName As String = "Normal.dotm"

	''' <summary>元の設定をバックアップします。</summary>
	Protected Overrides Sub BackupSettingsInner()
		Dim normalDotm = GetNormalDotmInfo()
		If normalDotm.Exists Then
			normalDotm.MoveTo(Path.Combine(GetBackupPath.FullName, normalDotm.Name))
		End If
	End Sub

	''' <summary>バックアップしていた設定を削除します。</summary>
	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	''' <summary>出題用の設定をします。</summary>
	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	''' <summary>元の設定に復元します。</summary>
	Protected Overrides Sub RestoreSettingsInner()

		Dim backupedNormalDotm = New FileInfo(Path.Combine(GetBackupPath.FullName, NomalDotFileName))

		Dim normalDotm = GetNormalDotmInfo()
		If normalDotm.Exists Then
			normalDotm.Delete()
		End If

		If backupedNormalDotm.Exists Then
			backupedNormalDotm.MoveTo(GetNormalDotmInfo.FullName)
		End If
	End Sub

	Friend Shared Function GetNormalDotmInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetTemplatePath.FullName, NomalDotFileName))
	End Function

	''' <summary>Wordのテンプレートファイルのパスを取得します。</summary>
	''' <returns>Wordのテンプレートファイルのパス</returns>
	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim appRoamingPath = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(appRoamingPath.FullName, "Microsoft\Templates"))
	End Function

End Class

''' <summary>setting.datのBackupを担うハンドラです。</summary>
Public Class SettingsWorker6_32
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Shared, so the saved copy is visible to every instance; a second backup overwrites the
	''' first.
	''' </summary>
	Private Shared _settings As Byte()

	''' <summary>元の設定をバックアップします。</summary>
	Protected Overrides Sub BackupSettingsInner()
		' Keeps the whole byte array as read from the registry, so restore can write it back
		' unchanged.
		_settings = WordRegistry(Of Byte()).Settings.GetValueByRegistry()
	End Sub

	''' <summary>バックアップしていた設定を削除します。</summary>
	Protected Overrides Sub RemoveBackupSettingsInner()
		' Drops only the in-memory copy; the registry is not touched.
		_settings = Nothing
	End Sub

	''' <summary>出題用の設定をします。</summary>
	Protected Overrides Sub RemoveSettingsInner()
		' Read-modify-write: fetches the current array, changes the single byte at offset 908, and
		' writes the array back. This requires the stored array to hold more than 908 bytes, or
		' the index throws.
		Dim values = WordRegistry(Of Byte()).Settings.GetValueByRegistry()
		values(908) = &H1B
		WordRegistry(Of Byte()).Settings.SetValueToRegistry(values)
	End Sub

	''' <summary>元の設定に復元します。</summary>
	Protected Overrides Sub RestoreSettingsInner()
		' Writes back the array captured by BackupSettingsInner.
		WordRegistry(Of Byte()).Settings.SetValueToRegistry(_settings)
	End Sub

End Class

''' <summary>AutosaveInterval レジストリのBackupを担うハンドラです。</summary>
Public Class SettingsWorker6_33
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Shared and 0 until BackupSettingsInner runs.
	''' </summary>
	Private Shared _value As Int32

	''' <summary>元の設定をバックアップします。</summary>
	Protected Overrides Sub BackupSettingsInner()
		_value = WordRegistry(Of Int32).AutosaveInterval.GetValueByRegistry()
	End Sub

	''' <summary>バックアップしていた設定を削除します。</summary>
	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	''' <summary>出題用の設定をします。</summary>
	Protected Overrides Sub RemoveSettingsInner()
		' Writes the fixed value 10 no matter what the user had.
		WordRegistry(Of Int32).AutosaveInterval.SetValueToRegistry(10)

	End Sub

	''' <summary>元の設定に復元します。</summary>
	Protected Overrides Sub RestoreSettingsInner()
		' Puts back the value read at backup.
		WordRegistry(Of Int32).AutosaveInterval.SetValueToRegistry(_value)
	End Sub

End Class

''' <summary>Normal.dotmのBackupを担うハンドラです。</summary>
Public Class SettingsWorker7_15
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Same Normal.dotm backup and restore pattern as SettingsWorker6_13.
	''' </summary>
	Private Const NomalDotFileName As String = "Normal.dotm"

	''' <summary>元の設定をバックアップします。</summary>
	Protected Overrides Sub BackupSettingsInner()
		Dim normalDotm = GetNormalDotmInfo()
		If normalDotm.Exists Then
			normalDotm.MoveTo(Path.Combine(GetBackupPath.FullName, normalDotm.Name))
		End If
	End Sub

	''' <summary>バックアップしていた設定を削除します。</summary>
	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	''' <summary>出題用の設定をします。</summary>
	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	''' <summary>元の設定に復元します。</summary>
	Protected Overrides Sub RestoreSettingsInner()

		Dim backupedNormalDotm = New FileInfo(Path.Combine(GetBackupPath.FullName, NomalDotFileName))

		Dim normalDotm = GetNormalDotmInfo()
		If normalDotm.Exists Then
			normalDotm.Delete()
		End If

		If backupedNormalDotm.Exists Then
			backupedNormalDotm.MoveTo(GetNormalDotmInfo.FullName)
		End If
	End Sub

	Friend Shared Function GetNormalDotmInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetTemplatePath.FullName, NomalDotFileName))
	End Function

	''' <summary>Wordのテンプレートファイルのパスを取得します。</summary>
	''' <returns>Wordのテンプレートファイルのパス</returns>
	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim appRoamingPath = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(appRoamingPath.FullName, "Microsoft\Templates"))
	End Function

End Class

''' <summary>Normal.dotmのBackupを担うハンドラです。</summary>
Public Class SettingsWorker7_26
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Same Normal.dotm backup and restore pattern as SettingsWorker6_13.
	''' </summary>
	Private Const NomalDotFileName As String = "Normal.dotm"

	''' <summary>元の設定をバックアップします。</summary>
	Protected Overrides Sub BackupSettingsInner()
		Dim normalDotm = GetNormalDotmInfo()
		If normalDotm.Exists Then
			normalDotm.MoveTo(Path.Combine(GetBackupPath.FullName, normalDotm.Name))
		End If
	End Sub

	''' <summary>バックアップしていた設定を削除します。</summary>
	Protected Overrides Sub RemoveBackupSettingsInner()
	End Sub

	''' <summary>出題用の設定をします。</summary>
	Protected Overrides Sub RemoveSettingsInner()
	End Sub

	''' <summary>元の設定に復元します。</summary>
	Protected Overrides Sub RestoreSettingsInner()

		Dim backupedNormalDotm = New FileInfo(Path.Combine(GetBackupPath.FullName, NomalDotFileName))

		Dim normalDotm = GetNormalDotmInfo()
		If normalDotm.Exists Then
			normalDotm.Delete()
		End If

		If backupedNormalDotm.Exists Then
			backupedNormalDotm.MoveTo(GetNormalDotmInfo.FullName)
		End If
	End Sub

	Friend Shared Function GetNormalDotmInfo() As FileInfo
		Return New FileInfo(Path.Combine(GetTemplatePath.FullName, NomalDotFileName))
	End Function

	''' <summary>Wordのテンプレートファイルのパスを取得します。</summary>
	''' <returns>Wordのテンプレートファイルのパス</returns>
	Private Shared Function GetTemplatePath() As DirectoryInfo
		Dim appRoamingPath = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
		Return New DirectoryInfo(Path.Combine(appRoamingPath.FullName, "Microsoft\Templates"))
	End Function

End Class
