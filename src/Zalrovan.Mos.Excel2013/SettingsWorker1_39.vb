' Saves Excel's ViewFixedFormat registry value, writes 0 for the removed state, and writes the
' saved value back on restore. The value is kept in a shared field, so restore works across
' instances. After RemoveBackupSettingsInner, or with no earlier backup, restore writes 0.
Imports Zalrovan.Mos.Core


Public Class SettingsWorker1_39
    Inherits AbstractSettingsWorker

    Private Shared _value As Integer

    Protected Overrides Sub BackupSettingsInner()
        _value = ExcelRegistry(Of Integer).ViewFixedFormat.GetValueByRegistry()

        LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), $"Has2013:{ExcelRegistry(Of Integer).Has2013}", TraceEventType.Information)
        LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), $"ViewFixedFormat:{_value}", TraceEventType.Information)
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner()
        _value = 0
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        ExcelRegistry(Of Integer).ViewFixedFormat.SetValueToRegistry(0)
    End Sub

    Protected Overrides Sub RestoreSettingsInner()
        ExcelRegistry(Of Integer).ViewFixedFormat.SetValueToRegistry(_value)
    End Sub

End Class
