' Starts the application: rejects a second running instance, checks for Excel 2013 and falls back
' to 2016, and records the result as Has2013 on the registry helpers and TestManager. It then
' copies saved settings into SettingUtility and hands control to Core.Main.Main. Setting changes
' made later flow back through SettingsChanged into My.Settings. Office applications are quit on
' every exit from the Try, and also after an unhandled UI-thread exception.
Imports System.Threading
Imports System.Windows.Forms

Imports Zalrovan.Mos.Core


Public Class Main

    Private Const IsTrial As Boolean = False

    <STAThread()>
    Public Shared Sub Main()
        ' The current process is counted too, so a Length of 2 or more means another copy is
        ' already running. This Return comes before the Try, so the rejected launch does not quit
        ' Office.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show(My.Resources.MessageDoubleBoot,
                            My.Application.Info.Title,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation)
            Return
        End If

        Try
            AddHandler Application.ThreadException, AddressOf Application_ThreadException

            Dim app As New List(Of String)()
            app.AddRange(My.Resources.CourseApplicationExtension.Split(",".ToCharArray(0, 1)))

            '2013チェック
            If Not Excel15Manager.Instance.IsInstalledApplication() Then
                ' With only 2016 installed, startup continues with Has2013 set to False. With
                ' neither installed, startup stops, and the Finally still quits Office.
                If Not Excel15Manager.Instance.IsInstalled2016Application() Then
                    MessageBox.Show(My.Resources.MessageIsNotInstalledOfficeApplication,
                                    My.Application.Info.ProductName,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    Return
                End If

                MessageBox.Show(My.Resources.MessageIsNotInstalledTargetOfficeApplication,
                                My.Application.Info.ProductName,
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Information)

                ExcelRegistryValue(Of Integer).Has2013 = False
                ExcelRegistry(Of Integer).Has2013 = False
                ExcelRegistry(Of Byte()).Has2013 = False
                TestManager.Instance.Has2013 = False

                LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), "Is not Office 2013.", TraceEventType.Information)
            Else
                ExcelRegistryValue(Of Integer).Has2013 = True
                ExcelRegistry(Of Integer).Has2013 = True
                ExcelRegistry(Of Byte()).Has2013 = True
                TestManager.Instance.Has2013 = True

                LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), "Is Office 2013.", TraceEventType.Information)
            End If

            ' The values are copied before ValueChanged is handled, so these first assignments are
            ' not routed back into SettingsChanged.
            SettingUtility.Instance.SettingsButton_Visible = My.Settings.SettingsButton_Visible

            '保存先ディレクトリパス
            SettingUtility.Instance.ResultDatSavePath = My.Settings.ResultDatSavePath
            SettingUtility.Instance.UserName = My.Settings.UserName
            SettingUtility.Instance.LastUpdateVersion = My.Settings.LastUpdateVersion

            AddHandler SettingUtility.Instance.ValueChanged, AddressOf SettingsChanged

            Core.Main.Main(My.Application.CommandLineArgs, IsTrial)

        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Critical, "Main Exception")

        Finally
            QuitOfficeApplications()

        End Try
    End Sub

    Private Shared Sub QuitOfficeApplications()
        OfficeManagerFactory.Quit()
    End Sub


    ''' <summary>
    ''' Application.Exit sits in the Finally, so the message loop ends even when quitting Office
    ''' throws.
    ''' </summary>
    Private Shared Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        LogUtility.WriteException(e.Exception, TraceEventType.Critical, "Application_ThreadException Start")

        Try
            QuitOfficeApplications()
        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Critical, "Application_ThreadException Quit")
        Finally
            Application.Exit()
        End Try
    End Sub


    ''' <summary>
    ''' My.Settings still holds the old ResultDatSavePath when the data is moved, because the new
    ''' value is stored only afterwards. A blank old path skips the move. The key must name an
    ''' existing My.Settings property, or the indexer throws.
    ''' </summary>
    Private Shared Sub SettingsChanged(ByVal key As String, ByVal value As String)
        If key.Equals("ResultDatSavePath") AndAlso
            Not String.IsNullOrWhiteSpace(My.Settings.ResultDatSavePath) Then
            FileUtility.MoveResultData(New IO.DirectoryInfo(My.Settings.ResultDatSavePath),
                                       New IO.DirectoryInfo(value))
        End If

        My.Settings.Item(key) = value
        My.Settings.Save()
    End Sub

End Class
