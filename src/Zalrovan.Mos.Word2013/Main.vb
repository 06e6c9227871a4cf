Imports System.Threading
Imports System.Windows.Forms

Imports Zalrovan.Mos.Core

''' <summary>
''' Word コースの起動処理です。Word 2013 と Word 2013 Expert の両方のプログラムで使われます。
''' </summary>
Public Class Main

    ''' <summary>
    ''' Passed to Core.Main.Main at startup. Being a constant, the trial mode of this build is fixed
    ''' in this file at compile time.
    ''' </summary>
    Private Const IsTrial As Boolean = False

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread, and this attribute gives
    ''' the entry point one.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()
        ' 二重起動チェック (Office を終了しないよう Try の外で行う)
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            ' The count includes this process, so more than one means another process with the
            ' same name is already running.
            MessageBox.Show(My.Resources.MessageDoubleBoot, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        Try
            ' Registered before any other work so that unhandled UI thread exceptions reach the
            ' handler below, which quits Office and exits.
            AddHandler Application.ThreadException, AddressOf Application_ThreadException

            '2013チェック (2013 がなく 2016 があるときは 2016 で続ける)
            Dim has2013 As Boolean = Word15Manager.Instance.IsInstalledApplication()
            ' There are three outcomes. With 2013 it goes on silently. With only 2016 it shows an
            ' information message and goes on with has2013 False. With neither it shows an error
            ' and returns, and the Finally block still calls Quit.
            If Not has2013 Then
                If Not Word15Manager.Instance.IsInstalled2016Application() Then
                    MessageBox.Show(My.Resources.MessageIsNotInstalledOfficeApplication, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                MessageBox.Show(My.Resources.MessageIsNotInstalledTargetOfficeApplication, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Shared fields of a generic class are separate for each type argument, so the flag is
            ' set on each closed type in use; setting one does not reach the others.
            WordRegistry(Of Integer).Has2013 = has2013
            WordRegistry(Of String).Has2013 = has2013
            WordRegistry(Of Byte()).Has2013 = has2013
            WordRegistry(Of Dictionary(Of String, Object)).Has2013 = has2013
            WordRegistry(Of Dictionary(Of String, Integer)).Has2013 = has2013
            WordRegistryValue(Of Integer).Has2013 = has2013
            TestManager.Instance.Has2013 = has2013
            LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(), String.Format("Office 2013: {0}", has2013), TraceEventType.Information)

            ' The handler is attached only after these values are copied in, so none of these
            ' assignments can run SettingsChanged or save.
            SettingUtility.Instance.SettingsButton_Visible = My.Settings.SettingsButton_Visible
            SettingUtility.Instance.ResultDatSavePath = My.Settings.ResultDatSavePath
            SettingUtility.Instance.UserName = My.Settings.UserName
            SettingUtility.Instance.LastUpdateVersion = My.Settings.LastUpdateVersion
            AddHandler SettingUtility.Instance.ValueChanged, AddressOf SettingsChanged

            Core.Main.Main(My.Application.CommandLineArgs, IsTrial)

        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Critical, "Main Exception")

        Finally
            ' Runs after a normal return, after a logged exception and after the early Return when
            ' no Word is found.
            OfficeManagerFactory.Quit()

        End Try
    End Sub

    ''' <summary>
    ''' UI スレッドの未処理の例外: ログに書き、Office を終了してからプログラムを終了します。
    ''' </summary>
    Private Shared Sub Application_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        LogUtility.WriteException(e.Exception, TraceEventType.Critical, "Application_ThreadException Start")
        ' Quit gets its own Try so that a failure while quitting is logged and Application.Exit
        ' still runs.
        Try
            OfficeManagerFactory.Quit()
        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Critical, "Application_ThreadException Quit")
        Finally
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' 設定の変更を My.Settings に保存します。成績の保存先が変わったときは成績ファイルを移します。
    ''' </summary>
    Private Shared Sub SettingsChanged(ByVal key As String, ByVal value As String)
        ' My.Settings still holds the old path here because it is overwritten only below. So
        ' results move from the old folder to the new value, and with a blank old path nothing is
        ' moved.
        If key.Equals("ResultDatSavePath") AndAlso
            Not String.IsNullOrWhiteSpace(My.Settings.ResultDatSavePath) Then
            FileUtility.MoveResultData(New IO.DirectoryInfo(My.Settings.ResultDatSavePath),
                                       New IO.DirectoryInfo(value))
        End If

        My.Settings.Item(key) = value
        My.Settings.Save()
    End Sub

End Class
