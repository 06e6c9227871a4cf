' Drives an Office-style application through subclass hooks and keeps track of its display state.
' Open or OpenWithOutFile starts the application, stores its current display state in
' StartingStatus and then applies a default state. Save or SaveWithOutFile records the current
' state in LastStatus, puts StartingStatus back and only then lets the subclass save, so an open
' call must come before any save. Other helpers check for installed applications through COM
' ProgIDs and HKEY_LOCAL_MACHINE keys, and read file associations from HKEY_CLASSES_ROOT. Further
' helpers find dialog windows that belong to the application's process.
Imports Microsoft.Win32
Imports System.Threading
Imports System.Reflection
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports Zalrovan.Mos.Core.ApplicationType

''' <summary>
''' Officeアプリケーションを操作するクラス
''' </summary>
''' <remarks></remarks>
Public MustInherit Class AbstractOfficeManager
    Implements IDisposable

    ''' <summary>
    ''' デストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub Dispose(ByVal disposing As Boolean)

    ''' <summary>
    ''' OfficeアプリケーションのProg IDを取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride ReadOnly Property ApplicationProgID() As String

    ''' <summary>
    ''' 2016のOfficeアプリケーションのProg IDを取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride ReadOnly Property Application2016ProgID() As String

    ''' <summary>
    ''' 対象のOfficeアプリケーションを取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride ReadOnly Property ApplicationType() As ApplicationType

    ''' <summary>Officeアプリケーションの上端の座標</summary>
    Public MustOverride Property Top() As Integer
    ''' <summary>Officeアプリケーションの左端の座標</summary>
    Public MustOverride Property Left() As Integer
    ''' <summary>Officeアプリケーションの幅</summary>
    Public MustOverride Property Width() As Integer
    ''' <summary>Officeアプリケーションの高さ</summary>
    Public MustOverride Property Height() As Integer
    ''' <summary>Officeアプリケーションの状態</summary>
    Public MustOverride Property WindowState() As FormWindowState

    ''' <summary>Officeアプリケーションのウィンドウハンドル</summary>
    Public MustOverride ReadOnly Property HWnd() As Integer
    ''' <summary>Officeアプリケーションで開いているファイル</summary>
    Public MustOverride ReadOnly Property TargetFile() As FileInfo
    ''' <summary>検証ツールが利用可能か否かを取得</summary>
    Public MustOverride ReadOnly Property CanVerify() As Boolean

    ''' <summary>
    ''' Only the Visible setter writes this field; Hide changes the window through ChangeVisible
    ''' without updating it.
    ''' </summary>
    Private _isVisible As Boolean
    Public Property Visible() As Boolean
        Get
            Return _isVisible
        End Get
        Set(ByVal value As Boolean)
            _isVisible = value
            ' The value is stored before the subclass applies it, so the getter returns the
            ' requested state even if ChangeVisible throws.
            ChangeVisible(value)
        End Set
    End Property

    ''' <summary>
    ''' Holds the display state read just after opening, before defaults are applied; it stays
    ''' Nothing until Open or OpenWithOutFile has run, and Save passes it back to SetStatus.
    ''' </summary>
    Private _startingStatus As AbstractStatus
    Public Property StartingStatus() As AbstractStatus
        Get
            Return _startingStatus
        End Get
        Protected Set(ByVal value As AbstractStatus)
            _startingStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the state read with isMark True at the start of each save, which is the layout in use
    ''' right before StartingStatus is restored.
    ''' </summary>
    Private _lastStatus As AbstractStatus
    Public Property LastStatus() As AbstractStatus
        Get
            Return _lastStatus
        End Get
        Protected Set(ByVal value As AbstractStatus)
            _lastStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Officeアプリケーションの表示状態を変更
    ''' </summary>
    ''' <param name="isVisible">表示状態</param>
    ''' <remarks></remarks>
    Protected MustOverride Sub ChangeVisible(ByVal isVisible As Boolean)
    ''' <summary>
    ''' ファイルを閉じる
    ''' </summary>
    ''' <param name="fileName">ファイル名称</param>
    ''' <remarks></remarks>
    Public MustOverride Sub Close(ByVal fileName As String)
    ''' <summary>
    ''' アプリケーを閉じる
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub CloseAll()
    ''' <summary>
    ''' ファイルを開く
    ''' </summary>
    ''' <param name="fileName">ファイル名称</param>
    ''' <remarks></remarks>
    Protected MustOverride Sub OpenInner(ByVal fileName As String)
    ''' <summary>
    ''' ファイルを開かず、アプリケーを開く
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub OpenWithOutFileInner()

    ''' <summary>
    ''' 状態を復元、ファイルを保存
    ''' </summary>
    ''' <param name="fileName">ファイル名称</param>
    ''' <remarks></remarks>
    Protected MustOverride Sub SaveInner(ByVal fileName As String)
    ''' <summary>
    ''' 状態を復元、ファイルを保存
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Function SaveWithOutFileInner() As List(Of FileInfo)

    ''' <summary>
    ''' モーダルウインドウの検査
    ''' </summary>
    ''' <returns></returns>
    Public MustOverride Function HasModalWindow() As Boolean

    ''' <summary>
    ''' アプリケーションを閉じる
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub QuitInner(Optional ByVal withoutSave As Boolean = False)

    ''' <summary>
    ''' Officeアプリケーションのウィンドウサイズが変わっているか否かをチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public MustOverride Function IsNeedReTile() As Boolean

    ''' <summary>
    ''' Officeアプリケーションの現在の表示状態を取得
    ''' </summary>
    ''' <returns>Officeアプリケーションの表示状態</returns>
    ''' <remarks></remarks>
    Protected MustOverride Function NewCurrentStatus(ByVal isMark As Boolean) As AbstractStatus

    ''' <summary>
    ''' Officeアプリケーションの表示状態を変更
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride Sub SetStatus(ByVal status As AbstractStatus)

    ''' <summary>
    ''' Officeアプリケーションのデフォルトの表示状態を取得
    ''' </summary>
    ''' <returns>Officeアプリケーションの表示状態</returns>
    ''' <remarks></remarks>
    Protected MustOverride Function NewDefaultStatus() As AbstractStatus


    ''' <summary>
    ''' 拡張子を指定して対応するOffice アプリケーションに関連付けられているか否かを取得
    ''' </summary>
    ''' <param name="extension">拡張子</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected MustOverride Function IsAssociatedExtension(ByVal extension As String) As Boolean
    ''' <summary>
    ''' Officeアプリケーションの最前面に表示
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub BringToFront()
    ''' <summary>
    ''' Officeアプリケーションのフォーカスをセット
    ''' </summary>
    ''' <remarks></remarks>
    Public MustOverride Sub Activate()

    ''' <summary>
    ''' 2016Officeアプリケーションのレジストリキー名称を取得
    ''' </summary>
    ''' <remarks></remarks>
    Protected MustOverride ReadOnly Property ApplicationKeyName() As String

#Region "IDisposable メンバ"

    ''' <summary>
    ''' デストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Subclasses release their resources in the Boolean overload; passing True marks the call
        ' as coming from Dispose rather than a finalizer.
        Dispose(True)
        ' Tells the runtime not to finalize an object that has already been disposed.
        GC.SuppressFinalize(Me)
    End Sub

#End Region


    ''' <summary>
    ''' Officeアプリケーションを開く
    ''' </summary>
    ''' <param name="fileName">ファイル名称</param>
    ''' <remarks></remarks>
    Public Sub Open(ByVal fileName As String)
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Start", TraceEventType.Information)
        ' The application must be open before its state can be read, so this call comes before
        ' NewCurrentStatus.
        OpenInner(fileName)

        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Officeアプリケーション設定取得", TraceEventType.Information)
        ' The state is taken before the defaults overwrite it; otherwise Save would restore the
        ' defaults instead of the original settings.
        StartingStatus = NewCurrentStatus(False)
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Officeアプリケーションデフォルト値を設定", TraceEventType.Information)
        ' A fresh default status is built on each open and pushed to the application right away.
        Dim status As AbstractStatus = NewDefaultStatus()
        SetStatus(status)
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "End", TraceEventType.Information)
    End Sub
    ''' <summary>
    ''' ファイルを指定せず、Officeアプリケを開く
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenWithOutFile()
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Start", TraceEventType.Information)
        OpenWithOutFileInner()

        ' Follows the same capture-then-default order as Open, only without a file.
        StartingStatus = NewCurrentStatus(False)
        Dim status As AbstractStatus = NewDefaultStatus()
        SetStatus(status)
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "End", TraceEventType.Information)
    End Sub


    ''' <summary>
    ''' Officeを保存
    ''' </summary>
    ''' <param name="fileName">ファイル名称</param>
    ''' <remarks></remarks>
    Public Sub Save(ByVal fileName As String)
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Start", TraceEventType.Information)
        ' The snapshot comes first, because the next line replaces the visible state.
        LastStatus = NewCurrentStatus(True)
        ' The file is saved with the settings the application had when it was opened, not with the
        ' defaults applied by Open.
        SetStatus(StartingStatus)
        ' DoEvents pumps pending window messages, and the 500 ms sleep gives the application time
        ' to apply the restored state before it is asked to save.
        Application.DoEvents()
        Thread.Sleep(500)

        SaveInner(fileName)
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "End", TraceEventType.Information)
    End Sub

    ''' <summary>
    ''' ファイルを示さず、Officeを保存
    ''' </summary>
    Public Function SaveWithOutFile() As List(Of FileInfo)
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Start", TraceEventType.Information)
        LastStatus = NewCurrentStatus(True)
        SetStatus(StartingStatus)
        Application.DoEvents()
        Thread.Sleep(500)
        ' The subclass decides which files were saved; the list is returned unchanged.
        Return SaveWithOutFileInner()
    End Function


    ''' <summary>
    ''' Officeアプリケーションを閉じる
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Quit(Optional ByVal withoutSave As Boolean = False)
        ' Unlike Save, quitting does not restore StartingStatus; all behaviour, including
        ' withoutSave, is left to the subclass.
        QuitInner(withoutSave)
    End Sub

    ''' <summary>
    ''' アクティブなデータを更新
    ''' </summary>
    Public Overridable Function Refresh() As Boolean
        ' The base version does nothing and reports success; subclasses may override it with a
        ' real refresh.
        Return True
    End Function

    ''' <summary>
    ''' Officeアプリケーションを隠す
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Hide()
        ' Calls the hook directly, so the Visible property keeps its last assigned value.
        ChangeVisible(False)
    End Sub


    ''' <summary>
    ''' Officeアプリケーションがインストールされているか否か
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsInstalledApplication() As Boolean
        ' Stays Nothing when the ProgID is not registered, so the method returns False.
        Dim type As Type = Nothing
        Try
            ' Everything after the last dot is cut for the fallback, e.g. "A.B.16" becomes "A.B".
            ' A ProgID without a dot makes Remove(-1) throw, and since that happens inside the
            ' Catch block the exception leaves this method.
            type = Type.GetTypeFromProgID(ApplicationProgID)
        Catch ex As NotImplementedException
            ' Mono has no COM registry: there the application counts as installed when
            ' CreateObject finds a class for its version-independent ProgID.
            Return CreateObject(ApplicationProgID.Remove(ApplicationProgID.LastIndexOf("."c))) IsNot Nothing
        Catch ex As Exception
        End Try
        ' Any other exception from the lookup is swallowed and gives False.
        Return Not type Is Nothing
    End Function

    ''' <summary>
    ''' 2016のOfficeアプリケーションがインストールされているか否か
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsInstalled2016Application() As Boolean
        Dim type As Type = Nothing
        Try
            ' There is no Mono fallback here; any exception leaves type as Nothing and gives
            ' False.
            type = Type.GetTypeFromProgID(Application2016ProgID)
        Catch ex As Exception
        End Try
        Return Not type Is Nothing
    End Function


    ''' <summary>
    ''' 与えられた全ての拡張子に関連付けられているか
    ''' </summary>
    ''' <param name="extensions"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsAssociatedExtension(ByVal extensions As List(Of String)) As Boolean
        ' Each entry goes to the per-extension abstract overload. The first miss returns False,
        ' and an empty list returns True.
        For Each extension As String In extensions
            If Not IsAssociatedExtension(extension) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' 拡張子から実行モジュールのパス名を取得
    ''' </summary>
    ''' <param name="extName">拡張子</param>
    ''' <param name="extra">追加情報</param>
    ''' <returns>実行モジュールのパス名</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function FindAssociatedExecutableFile(ByVal extName As String, ByVal extra As String) As String
        ' 拡張子から関連付けられているProgIDを取得
        Dim key As RegistryKey = Registry.ClassesRoot.OpenSubKey(extName)
        ' An extension with no HKEY_CLASSES_ROOT key gives an empty string rather than an error.
        If key Is Nothing Then
            Return String.Empty
        End If
        ' The default value of the extension key names its ProgID.
        Dim progId As String = CStr(key.GetValue(String.Empty))
        key.Close()
        ' ProgIDから実行モジュールのパス名を取得
        key = Registry.ClassesRoot.OpenSubKey(String.Format("{0}\shell\{1}\command", progId, extra))
        ' The key just opened is progId\shell\extra\command; for example, ".abc" mapped to
        ' "Abc.File" with extra "open" gives "Abc.File\shell\open\command". A missing verb key
        ' gives an empty string.
        If key Is Nothing Then
            Return String.Empty
        End If
        ' The default value of the command key is returned exactly as registered, without
        ' separating the executable from any arguments or quotes.
        Dim path As String = CStr(key.GetValue(String.Empty))
        key.Close()
        Return path
    End Function

    ''' <summary>
    ''' 拡張子から実行モジュールのパス名を取得
    ''' </summary>
    ''' <param name="extName">拡張子</param>
    ''' <returns>実行モジュールのパス名</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function FindAssociatedExecutableFile(ByVal extName As String) As String
        ' Uses the "open" verb by default.
        Return FindAssociatedExecutableFile(extName, "open")
    End Function

    ''' <summary>
    ''' モードなしウインドウの検査
    ''' </summary>
    ''' <remarks>モードなしダイアログを開いている場合にはTrueを返す。</remarks>
    ''' <returns></returns>
    Protected Function HasNonModalWindow(ByVal className As String, ByVal stopCaptions As List(Of String)) As Boolean
        ' Only the first window of className that belongs to the application's process is checked.
        ' A window with no caption or no owner always gives False.
        Dim childWindowHandle As IntPtr = GetChildWindowHandle(className)

        If Not childWindowHandle = IntPtr.Zero Then
            Dim textLength As Integer = User32APIUtility.GetWindowTextLength(childWindowHandle)
            If (0 < textLength) Then
                Dim str As New Text.StringBuilder
                ' The buffer length includes one extra character for the terminating null, so the
                ' whole caption is read.
                User32APIUtility.GetWindowText(childWindowHandle, str, textLength + 1)
                Debug.WriteLine(str.ToString())

                Dim caption As String = str.ToString()

                Dim ownerHandle As IntPtr = User32APIUtility.GetWindow(childWindowHandle, User32APIUtility.GetWindow_Cmd.GW_OWNER)
                If Not ownerHandle = IntPtr.Zero Then
                    ' A disabled owner means the dialog is blocking it. A caption found in
                    ' stopCaptions counts as blocking even when the owner is still enabled.
                    If Not User32APIUtility.IsWindowEnabled(ownerHandle) OrElse stopCaptions.Contains(caption) Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

    Protected Function GetChildWindowHandle(ByVal className As String) As IntPtr
        Dim childWindowHandle As IntPtr = IntPtr.Zero
        ' The application's main window (HWnd) sets the process to match; a window of the same
        ' class in another process is skipped.
        Dim applicationProcessId As Integer = 0
        ' applicationProcessId receives the process id that owns the application's main window;
        ' the thread id that is returned is not used.
        User32APIUtility.GetWindowThreadProcessId(New IntPtr(HWnd), applicationProcessId)

        ' With a parent of IntPtr.Zero, FindWindowEx searches top-level windows. Starting after
        ' IntPtr.Zero begins from the first window of that class.
        childWindowHandle = User32APIUtility.FindWindowEx(IntPtr.Zero, childWindowHandle, className, Nothing)

        Dim childWindowProcessId As Integer = 0
        While (Not childWindowHandle = IntPtr.Zero)
            User32APIUtility.GetWindowThreadProcessId(childWindowHandle, childWindowProcessId)
            If (childWindowProcessId = applicationProcessId) Then
                Exit While
            End If
            ' Each new search starts after the last handle tried, so the loop moves forward
            ' through the windows and ends with IntPtr.Zero once none is left.
            childWindowHandle = User32APIUtility.FindWindowEx(IntPtr.Zero, childWindowHandle, className, Nothing)
        End While
        Return childWindowHandle
    End Function

    Public Function HasCompatibleOffice() As Boolean
        ' The registry check for the first vendor runs first; the second is tried only if it finds
        ' nothing.
        If HasKingSoftOffice() Then
            Return True
        ElseIf HasOpenOfficeOrg() Then
            Return True
        End If
        Return False
    End Function

    Protected Function HasKingSoftOffice() As Boolean
        ' The Wow6432Node path is checked before the native path, and each version subkey is
        ' inserted into the "\common" path before its InstallRoot value is tested.
        If HasRegistryValueChildren("SOFTWARE\Wow6432Node\Kingsoft\Office", "SOFTWARE\Wow6432Node\Kingsoft\Office\{0}\common", "InstallRoot") Then
            Return True
        End If
        If HasRegistryValueChildren("SOFTWARE\Kingsoft\Office", "SOFTWARE\Kingsoft\Office\{0}\common", "InstallRoot") Then
            Return True
        End If
        Return False
    End Function
    Protected Function HasOpenOfficeOrg() As Boolean
        ' For example, a child key named "4" under the root is formatted into "...\OpenOffice\4",
        ' and its Path value must point to an existing file or folder.
        If HasRegistryValueChildren("SOFTWARE\Wow6432Node\OpenOffice\OpenOffice", "SOFTWARE\Wow6432Node\OpenOffice\OpenOffice\{0}", "Path") Then
            Return True
        End If

        If HasRegistryValueChildren("SOFTWARE\OpenOffice\OpenOffice", "SOFTWARE\OpenOffice\OpenOffice\{0}", "Path") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Built on the first call and then reused by this instance; each entry is a version key name
    ''' inserted into the registry path.
    ''' </summary>
    Private oldOfficeVersions As List(Of String)
    Public Overridable Function HasOldOffice() As Boolean
        If oldOfficeVersions Is Nothing Then
            oldOfficeVersions = New List(Of String)
            oldOfficeVersions.Add("7.0")
            oldOfficeVersions.Add("8.0")
            oldOfficeVersions.Add("9.0")
            oldOfficeVersions.Add("10.0")
            oldOfficeVersions.Add("11.0")
            oldOfficeVersions.Add("12.0")
            oldOfficeVersions.Add("14.0")
        End If
        For Each key As String In oldOfficeVersions
            ' For example, "7.0" with ApplicationKeyName "K" gives
            ' "SOFTWARE\Wow6432Node\Microsoft\Office\7.0\K\InstallRoot". For each version, this
            ' path is checked before the native one.
            Dim ReadKey As String = String.Format("SOFTWARE\Wow6432Node\Microsoft\Office\{0}\{1}\InstallRoot", key, ApplicationKeyName)
            If HasRegistryValue(ReadKey, "Path") Then
                Return True
            End If

            Dim ReadKey2 As String = String.Format("SOFTWARE\Microsoft\Office\{0}\{1}\InstallRoot", key, ApplicationKeyName)
            If HasRegistryValue(ReadKey2, "Path") Then
                Return True
            End If
        Next key
        Return False
    End Function

    ''' <summary>
    ''' Opens a key under HKEY_LOCAL_MACHINE read-only. A value whose text has an extension is
    ''' checked as a file and any other value as a folder, so the result means the path exists, not
    ''' just that it is registered.
    ''' </summary>
    Protected Function HasRegistryValue(ByVal key As String, ByVal name As String) As Boolean
        Using regMicrosoft As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey(key, False)
            If Not regMicrosoft Is Nothing Then
                Dim installPath As Object = regMicrosoft.GetValue(name)
                If Not installPath Is Nothing Then
                    If Path.HasExtension(installPath.ToString()) Then
                        Dim file As New FileInfo(installPath.ToString())
                        Return file.Exists
                    Else
                        Dim folder As New DirectoryInfo(installPath.ToString())
                        Return folder.Exists
                    End If
                End If
            End If
            ' Reached when the key or the value is missing; Using closes the key on every path
            ' out.
            Return False
        End Using
    End Function

    ''' <summary>
    ''' Each subkey name of root replaces {0} in format, and the search stops at the first one whose
    ''' value points to an existing path. A missing root gives False.
    ''' </summary>
    Protected Function HasRegistryValueChildren(ByVal root As String, ByVal format As String, ByVal name As String) As Boolean
        Using regMicrosoft As Microsoft.Win32.RegistryKey = Registry.LocalMachine.OpenSubKey(root, False)
            If Not regMicrosoft Is Nothing Then
                For Each childeKeyName As String In regMicrosoft.GetSubKeyNames()
                    Dim key As String = String.Format(format, childeKeyName)
                    If HasRegistryValue(key, name) Then
                        Return True
                    End If
                Next

            End If
            Return False
        End Using
    End Function

    ''' <summary>
    ''' Officeアプリケーションの状態管理クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class AbstractStatus
    End Class

End Class
