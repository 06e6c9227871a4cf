Imports Microsoft.Win32

''' <summary>
''' Settings workers as the programs run them around a question: InitializeSettings changes the
''' Office options under HKEY_CURRENT_USER (or moves files aside) before the file opens, and
''' FinalizeSettings puts the user's values and files back after marking.
''' </summary>
Public Class SettingsWorkerTests

    ''' <summary>
    ''' Registry paths under HKEY_CURRENT_USER that the helpers and tests below share; each test
    ''' writes its own starting value under one of them and deletes what it wrote before it ends.
    ''' </summary>
    Private Const WordToolbarsKey As String = "Software\Microsoft\Office\16.0\Common\Toolbars\Word"
    Private Const WordOptionsKey As String = "Software\Microsoft\Office\16.0\Word\Options"
    Private Const FixedFormatKey As String = "Software\Microsoft\Office\16.0\Common\FixedFormat"
    Private Const PageSetupKey As String = "Software\Microsoft\Internet Explorer\PageSetup"

    ''' <summary>
    ''' Returns Nothing both when the key is missing and when the value is absent under it, so a
    ''' test can check that a value was removed with Assert.Null.
    ''' </summary>
    Private Shared Function ReadValue(key As String, name As String) As Object
        Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(key)
            Return If(regKey Is Nothing, Nothing, regKey.GetValue(name))
        End Using
    End Function

    ''' <summary>
    ''' CreateSubKey opens the key or creates it, so a write works even where the key does not exist
    ''' yet; Nothing means delete, and passing False lets the delete go through silently when the
    ''' value is already absent.
    ''' </summary>
    Private Shared Sub WriteValue(key As String, name As String, value As Object)
        Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(key)
            If value Is Nothing Then
                regKey.DeleteValue(name, False)
            Else
                ' An Integer is stored as a DWORD and read back as an Integer, so the tests can
                ' compare what they read with plain Integer literals such as 0 and 1.
                regKey.SetValue(name, value)
            End If
        End Using
    End Sub

    <Fact>
    Public Sub Word2013WorkerShowsTheMiniToolbarDuringTheQuestionAndPutsTheUsersValueBack()
        ProgramThread.Run(
            Sub()
                ' The user's own setting is 0, the opposite of the 1 the worker sets, so the
                ' assertions can tell the question state from the restored state.
                WriteValue(WordToolbarsKey, "AllowSelectionFloaties", 0)
                Dim worker As New Zalrovan.Mos.Word2013.SettingsWorker2_34()

                worker.InitializeSettings()
                Assert.Equal(1, ReadValue(WordToolbarsKey, "AllowSelectionFloaties"))

                worker.FinalizeSettings()
                Assert.Equal(0, ReadValue(WordToolbarsKey, "AllowSelectionFloaties"))
                ' Removing the value returns the registry to its state before the test; every test
                ' here cleans up in the same way.
                WriteValue(WordToolbarsKey, "AllowSelectionFloaties", Nothing)
            End Sub)
    End Sub

    <Fact>
    Public Sub Word2013ExWorkerSetsAutosaveAndUnsavedChangesAndPutsTheUsersValuesBack()
        ProgramThread.Run(
            Sub()
                ' The starting values 3 and 1 differ from the 10 and 0 the worker writes, so each
                ' assertion shows which of the two states is in place.
                WriteValue(WordOptionsKey, "AutosaveInterval", 3)
                WriteValue(WordOptionsKey, "KeepUnsavedChanges", 1)
                Dim worker As New Zalrovan.Mos.Word2013Ex.SettingsWorker3_26()

                worker.InitializeSettings()
                Assert.Equal(10, ReadValue(WordOptionsKey, "AutosaveInterval"))
                Assert.Equal(0, ReadValue(WordOptionsKey, "KeepUnsavedChanges"))

                worker.FinalizeSettings()
                Assert.Equal(3, ReadValue(WordOptionsKey, "AutosaveInterval"))
                Assert.Equal(1, ReadValue(WordOptionsKey, "KeepUnsavedChanges"))
                WriteValue(WordOptionsKey, "AutosaveInterval", Nothing)
                WriteValue(WordOptionsKey, "KeepUnsavedChanges", Nothing)
            End Sub)
    End Sub

    <Fact>
    Public Sub Excel2013WorkerTurnsOffViewFixedFormatAndPutsTheUsersValueBack()
        ProgramThread.Run(
            Sub()
                ' ViewFixedFormat starts at 1, so reading 0 during the question and 1 afterward
                ' proves both the change and the restore.
                WriteValue(FixedFormatKey, "ViewFixedFormat", 1)
                Dim worker As New Zalrovan.Mos.Excel2013.SettingsWorker1_39()

                worker.InitializeSettings()
                Assert.Equal(0, ReadValue(FixedFormatKey, "ViewFixedFormat"))

                worker.FinalizeSettings()
                Assert.Equal(1, ReadValue(FixedFormatKey, "ViewFixedFormat"))
                WriteValue(FixedFormatKey, "ViewFixedFormat", Nothing)
            End Sub)
    End Sub

    <Fact>
    Public Sub PageSetupWorkerRemovesTheValuesThatWereAbsentBeforePrinting()
        ProgramThread.Run(
            Sub()
                ' header and margin_top are made absent and footer is given a user value, so
                ' FinalizeSettings must delete what was absent before and restore what was
                ' present.
                WriteValue(PageSetupKey, "header", Nothing)
                WriteValue(PageSetupKey, "margin_top", Nothing)
                WriteValue(PageSetupKey, "footer", "&b&p")
                Dim worker As New PageSetupSettingsWorker()

                worker.InitializeSettings()
                Assert.Equal(String.Empty, ReadValue(PageSetupKey, "header"))
                Assert.Equal(String.Empty, ReadValue(PageSetupKey, "footer"))
                ' margin_top is held as a string; parsing it with the invariant culture keeps the
                ' decimal separator from depending on the machine's locale.
                Assert.Equal(0.75D, Decimal.Parse(CStr(ReadValue(PageSetupKey, "margin_top")), Globalization.CultureInfo.InvariantCulture))

                worker.FinalizeSettings()
                ' The values that were absent before InitializeSettings come back absent, not as
                ' empty strings, while footer gets its "&b&p" back.
                Assert.Null(ReadValue(PageSetupKey, "header"))
                Assert.Null(ReadValue(PageSetupKey, "margin_top"))
                Assert.Equal("&b&p", ReadValue(PageSetupKey, "footer"))
                WriteValue(PageSetupKey, "footer", Nothing)
            End Sub)
    End Sub

    <Fact>
    Public Sub Word2013WorkerMovesNormalTemplateAndAclAsideAndRestoresThem()
        ProgramThread.Run(
            Sub()
                ' The worker finds the files under the roaming folder, which Mono takes from
                ' XDG_CONFIG_HOME; a folder of the test's own keeps the user's files out of it.
                Dim previousConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
                ' A fresh folder name for each run keeps earlier runs' files out of the way;
                ' ApplicationData resolves under it once the variable below is set.
                Dim roaming As String = Path.Combine(Path.GetTempPath(), "mos-roaming-" & Guid.NewGuid().ToString("N"))
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", roaming)
                Try
                    ' Read only after the variable is set, so the folder points inside the test's
                    ' own roaming folder and not at the user's.
                    Dim appData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
                    Dim normalDotm As New FileInfo(Path.Combine(Path.Combine(appData, "Microsoft\Templates"), "Normal.dotm"))
                    Dim acl As New FileInfo(Path.Combine(Path.Combine(appData, "Microsoft\Office"), "MSO1033.acl"))
                    ' The folders may not exist in a fresh roaming folder, and the files can't be
                    ' written without them.
                    normalDotm.Directory.Create()
                    acl.Directory.Create()
                    File.WriteAllText(normalDotm.FullName, "user's template")
                    File.WriteAllText(acl.FullName, "user's autocorrect")
                    Dim worker As New Zalrovan.Mos.Word2013.SettingsWorker1_33()

                    worker.InitializeSettings()
                    ' InitializeSettings moves both files aside, so Word would start the question
                    ' without the user's template and autocorrect list.
                    Assert.False(File.Exists(normalDotm.FullName))
                    Assert.False(File.Exists(acl.FullName))
                    ' This stands for a template Word writes during the question; after
                    ' FinalizeSettings the user's content must replace it.
                    File.WriteAllText(normalDotm.FullName, "changed during the question")

                    worker.FinalizeSettings()
                    Assert.Equal("user's template", File.ReadAllText(normalDotm.FullName))
                    Assert.Equal("user's autocorrect", File.ReadAllText(acl.FullName))
                    ' After the restore, no copy of the template is left in the backup folder.
                    Assert.False(File.Exists(Path.Combine(FileUtility.BackupPath.FullName, "Normal.dotm")))
                Finally
                    ' Restored in Finally so that a failing assertion does not leave later tests
                    ' resolving ApplicationData inside this test's folder.
                    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", previousConfigHome)
                End Try
            End Sub)
    End Sub

End Class
