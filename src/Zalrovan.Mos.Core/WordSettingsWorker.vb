''' <summary>
''' Saves and resets Word's preferred view and ruler settings as integers and writes them back.
''' WordRegistryValue picks the 2013 or 2016 handle on each access according to Has2013. A backup
''' stores both values in Shared fields, so every worker instance shares them. A removal writes 0
''' and 1. A restore writes the saved values without any check, so after a backup removal or with no
''' backup, both settings get the Integer default 0.
''' </summary>
Public Class WordSettingsWorker
    Inherits AbstractSettingsWorker

    Private Shared _preferredView As Integer
    Private Shared _ruler As Integer

    Protected Overrides Sub BackupSettingsInner()
        _preferredView = WordRegistryValue(Of Integer).PreferredView.GetValueByRegistry()
        _ruler = WordRegistryValue(Of Integer).Ruler.GetValueByRegistry()
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner()
        _preferredView = Nothing
        _ruler = Nothing
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        WordRegistryValue(Of Integer).PreferredView.SetValueToRegistry(0)
        WordRegistryValue(Of Integer).Ruler.SetValueToRegistry(1)
    End Sub

    Protected Overrides Sub RestoreSettingsInner()
        WordRegistryValue(Of Integer).PreferredView.SetValueToRegistry(_preferredView)
        WordRegistryValue(Of Integer).Ruler.SetValueToRegistry(_ruler)
    End Sub

End Class

Public Class WordRegistryValue(Of T)

    Public Shared Property Has2013 As Boolean

    Public Shared ReadOnly Property PreferredView As AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return WordRegistryValue2013(Of T).PreferredView
            Else
                Return WordRegistryValue2016(Of T).PreferredView
            End If
        End Get
    End Property

    Public Shared ReadOnly Property Ruler As AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return WordRegistryValue2013(Of T).Ruler
            Else
                Return WordRegistryValue2016(Of T).Ruler
            End If
        End Get
    End Property
End Class
