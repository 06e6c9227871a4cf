' Saves three Word registry values (DeveloperTools, VBAWarnings and AccessVBOM) in shared fields,
' sets them for the test, and restores them afterwards. It derives directly from
' AbstractSettingsWorker, so no profile files are touched.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker4
	Inherits AbstractSettingsWorker

	Private Shared _developerTools As Integer
	Private Shared _vbaWarnings As Integer
	Private Shared _accessVBOM As Integer

	Protected Overrides Sub BackupSettingsInner()
		_developerTools = WordRegistry(Of Integer).DeveloperTools.GetValueByRegistry()
		_vbaWarnings = WordRegistry(Of Integer).VBAWarnings.GetValueByRegistry()
		_accessVBOM = WordRegistry(Of Integer).AccessVBOM.GetValueByRegistry()
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		' Nothing clears each Integer field to 0, which is what a later restore would write if no
		' new backup ran.
		_developerTools = Nothing
		_vbaWarnings = Nothing
		_accessVBOM = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		' DeveloperTools depends on mode and question number, while the other two are set to 1 in
		' every case.
		If (Core.TestManager.Instance.CurrentTestContent.TestMode = TestMode.Real) Then
			WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
		Else
			' Outside real mode, question 5 gets 0 and question 6 or later gets 1.
			If Not (6 > Core.TestManager.Instance.CurrentTestContent.CurrentQuestion.Number) Then
				WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(1)
			Else
				WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(0)
			End If
		End If
		WordRegistry(Of Integer).VBAWarnings.SetValueToRegistry(1)
		WordRegistry(Of Integer).AccessVBOM.SetValueToRegistry(1)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).DeveloperTools.SetValueToRegistry(_developerTools)
		WordRegistry(Of Integer).VBAWarnings.SetValueToRegistry(_vbaWarnings)
		WordRegistry(Of Integer).AccessVBOM.SetValueToRegistry(_accessVBOM)
	End Sub

End Class
