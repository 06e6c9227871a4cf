' Does the same DeveloperTools backup, test setting and restore as the other numbered workers, on
' top of the base's profile files, but the practice cutoff here is question 17.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker3
	Inherits SettingsWorkerBase

	Private Const BUILDING_BLOCKS_FILE_NAME = "Building Blocks_Mogi3.dotx"

	Protected Overrides ReadOnly Property IngoreBuildinBlockFileName() As String
		Get
			Return BUILDING_BLOCKS_FILE_NAME
		End Get
	End Property

	Private Shared _developerTools As Integer

	Protected Overrides Sub BackupSettingsInner()
		MyBase.BackupSettingsInner()
		_developerTools = WordRegistry(Of Integer).DeveloperTools.GetValueByRegistry()
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		MyBase.RemoveBackupSettingsInner()
		_developerTools = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		MyBase.RemoveSettingsInner()

		' Real mode always sets 0 and returns before the question number is read.
		If TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real Then
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
			Return
		End If

		' Outside real mode, question 17 or later gets 1 and any lower number gets 0; for example
		' question 16 gives 17 > 16, so 0 is written.
		If Not (17 > TestManager.Instance.CurrentTestContent.CurrentQuestion.Number) Then
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(1)
		Else
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
		End If
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		MyBase.RestoreSettingsInner()
		WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(_developerTools)
	End Sub

End Class
