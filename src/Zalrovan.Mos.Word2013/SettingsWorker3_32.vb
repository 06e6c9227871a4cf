' Saves ShowParaMarks and ShowAllFormatting from the registry together, sets both to 1 on removal,
' and restores both saved values afterwards.
Imports Zalrovan.Mos.Core

Public Class SettingsWorker3_32
	Inherits AbstractSettingsWorker

	''' <summary>
	''' These are Shared fields: every instance shares this one saved pair, which lives only in
	''' memory.
	''' </summary>
	Private Shared _showParaMarks As Integer
	Private Shared _showAllFormatting As Integer

	Protected Overrides Sub BackupSettingsInner()
		_showParaMarks = WordRegistry(Of Integer).ShowParaMarks.GetValueByRegistry
		_showAllFormatting = WordRegistry(Of Integer).ShowAllFormatting.GetValueByRegistry
	End Sub

	Protected Overrides Sub RemoveBackupSettingsInner()
		' Both become 0, which is what a restore writes after this.
		_showParaMarks = Nothing
		_showAllFormatting = Nothing
	End Sub

	Protected Overrides Sub RemoveSettingsInner()
		WordRegistry(Of Integer).ShowParaMarks.SetValueToRegistry(1)
		WordRegistry(Of Integer).ShowAllFormatting.SetValueToRegistry(1)
	End Sub

	Protected Overrides Sub RestoreSettingsInner()
		WordRegistry(Of Integer).ShowParaMarks.SetValueToRegistry(_showParaMarks)
		WordRegistry(Of Integer).ShowAllFormatting.SetValueToRegistry(_showAllFormatting)
	End Sub
End Class
