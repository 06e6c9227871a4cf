Imports Zalrovan.Mos.Core

''' <summary>
''' Saves the developer-tools registry value in a shared field, sets it by test mode and question
''' number, and writes the saved value back on restore.
''' </summary>
Public Class SettingsWorker5
	Inherits AbstractSettingsWorker

	''' <summary>
	''' Shared backup, reset to 0 by RemoveBackupSettingsInner.
	''' </summary>
	Private Shared _developerTools As Integer

	Protected Overrides Sub BackupSettingsInner()
		_developerTools = WordRegistry(Of Integer).DeveloperTools.GetValueByRegistry()
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		_developerTools = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		If (Core.TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real) Then
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
			' Returning here skips the question check, so real mode writes 0 for every question.
			Return
		End If

		' Outside real mode, question 5 gets 0 and question 6 or later gets 1.
		If Not (6 > Core.TestManager.Instance.CurrentTestContent.CurrentQuestion.Number) Then
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(1)
		Else
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
		End If
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		' If RemoveBackupSettingsInner ran first, this writes 0 instead of the saved value.
		WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(_developerTools)
	End Sub

End Class
