''' <summary>
''' Saves, resets and restores nine Internet Explorer page-setup values through the
''' PageSetupRegistry handles, reading margins as Decimal and everything else as String. A backup
''' takes a RegistoryInfo snapshot of each value into instance fields. A removal writes fixed
''' values: empty header, footer and font, 0.75 for every margin, and "yes" for print background and
''' shrink-to-fit. A restore writes back only the snapshots that are not Nothing. Before any backup,
''' or after a backup removal sets all nine to Nothing, a restore changes nothing. A restore only
''' brings back earlier values when a backup on the same instance came before the removal.
''' </summary>
Public Class PageSetupSettingsWorker
    Inherits AbstractSettingsWorker

    Private Const TrueValue As String = "yes"
    Private Const FalseValue As String = "no"

    Private _header As RegistoryInfo(Of String)
    Private _footer As RegistoryInfo(Of String)
    Private _marginBottom As RegistoryInfo(Of Decimal)
    Private _marginLeft As RegistoryInfo(Of Decimal)
    Private _marginRight As RegistoryInfo(Of Decimal)
    Private _marginTop As RegistoryInfo(Of Decimal)
    Private _printBackground As RegistoryInfo(Of String)
    Private _shrinkToFit As RegistoryInfo(Of String)
    Private _font As RegistoryInfo(Of String)

    Protected Overrides Sub BackupSettingsInner()
        _header = PageSetupRegistry(Of String).Header.GetRegistoryInfo()
        _footer = PageSetupRegistry(Of String).Footer.GetRegistoryInfo()
        _marginBottom = PageSetupRegistry(Of Decimal).MarginBottom.GetRegistoryInfo()
        _marginLeft = PageSetupRegistry(Of Decimal).MarginLeft.GetRegistoryInfo()
        _marginRight = PageSetupRegistry(Of Decimal).MarginRight.GetRegistoryInfo()
        _marginTop = PageSetupRegistry(Of Decimal).MarginTop.GetRegistoryInfo()
        _printBackground = PageSetupRegistry(Of String).PrintBackground.GetRegistoryInfo()
        _shrinkToFit = PageSetupRegistry(Of String).ShrinkToFit.GetRegistoryInfo()
        _font = PageSetupRegistry(Of String).Font.GetRegistoryInfo()
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner()
        _header = Nothing
        _footer = Nothing
        _marginBottom = Nothing
        _marginLeft = Nothing
        _marginRight = Nothing
        _marginTop = Nothing
        _printBackground = Nothing
        _shrinkToFit = Nothing
        _font = Nothing
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        PageSetupRegistry(Of String).Header.SetValueToRegistry(String.Empty)
        PageSetupRegistry(Of String).Footer.SetValueToRegistry(String.Empty)
        PageSetupRegistry(Of Decimal).MarginBottom.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of Decimal).MarginLeft.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of Decimal).MarginRight.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of Decimal).MarginTop.SetValueToRegistry(0.75D)
        PageSetupRegistry(Of String).PrintBackground.SetValueToRegistry(TrueValue)
        PageSetupRegistry(Of String).ShrinkToFit.SetValueToRegistry(TrueValue)
        PageSetupRegistry(Of String).Font.SetValueToRegistry(String.Empty)
    End Sub

    Protected Overrides Sub RestoreSettingsInner()
        If _header IsNot Nothing Then PageSetupRegistry(Of String).Header.SetRegistoryInfo(_header)
        If _footer IsNot Nothing Then PageSetupRegistry(Of String).Footer.SetRegistoryInfo(_footer)
        If _marginBottom IsNot Nothing Then PageSetupRegistry(Of Decimal).MarginBottom.SetRegistoryInfo(_marginBottom)
        If _marginLeft IsNot Nothing Then PageSetupRegistry(Of Decimal).MarginLeft.SetRegistoryInfo(_marginLeft)
        If _marginRight IsNot Nothing Then PageSetupRegistry(Of Decimal).MarginRight.SetRegistoryInfo(_marginRight)
        If _marginTop IsNot Nothing Then PageSetupRegistry(Of Decimal).MarginTop.SetRegistoryInfo(_marginTop)
        If _printBackground IsNot Nothing Then PageSetupRegistry(Of String).PrintBackground.SetRegistoryInfo(_printBackground)
        If _shrinkToFit IsNot Nothing Then PageSetupRegistry(Of String).ShrinkToFit.SetRegistoryInfo(_shrinkToFit)
        If _font IsNot Nothing Then PageSetupRegistry(Of String).Font.SetRegistoryInfo(_font)
    End Sub
End Class
