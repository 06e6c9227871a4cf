' Saves Excel's VBAWarnings and AccessVBOM registry values into shared fields, sets both keys to 1
' while settings are removed, and writes the saved values back on restore.
Imports Zalrovan.Mos.Core


Public Class SettingsWorker3
    Inherits AbstractSettingsWorker

    Private Shared _vbaWarnings As Integer
    Private Shared _accessVBOM As Integer


    Protected Overrides Sub BackupSettingsInner()
        _vbaWarnings = ExcelRegistry(Of Integer).VBAWarnings.GetValueByRegistry()
        _accessVBOM = ExcelRegistry(Of Integer).AccessVBOM.GetValueByRegistry()

        LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), $"Has2013:{ExcelRegistry(Of Integer).Has2013}", TraceEventType.Information)
        LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), $"VBAWarnings:{_vbaWarnings}", TraceEventType.Information)
        LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), $"AccessVBOM:{_accessVBOM}", TraceEventType.Information)
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner()
        _vbaWarnings = 0
        _accessVBOM = 0
    End Sub

    ''' <summary>
    ''' Removal writes 1 to both keys, not 0, while restore puts back whatever the backup captured.
    ''' </summary>
    Protected Overrides Sub RemoveSettingsInner()
        ExcelRegistry(Of Integer).VBAWarnings.SetValueToRegistry(1)
        ExcelRegistry(Of Integer).AccessVBOM.SetValueToRegistry(1)
    End Sub

    ''' <summary>
    ''' If the backup never ran, or RemoveBackupSettingsInner cleared the fields, both keys are
    ''' restored to 0.
    ''' </summary>
    Protected Overrides Sub RestoreSettingsInner()
        ExcelRegistry(Of Integer).VBAWarnings.SetValueToRegistry(_vbaWarnings)
        ExcelRegistry(Of Integer).AccessVBOM.SetValueToRegistry(_accessVBOM)
    End Sub

End Class
