Imports System.Runtime.InteropServices
Imports System.Text

Public Class User32APIUtility

#Region "for GetShieldIcon()"
    ''' <summary>Shield Icon 取得用のwindows API</summary>

    ' shell32.dllはカスタムが可能なstock icon(標準的に使われるアイコン)を提供する。
    ' https://msdn.microsoft.com/ja-jp/library/bb773652(VS.85).aspx
    <DllImport("shell32.dll")>
    Private Shared Function SHGetStockIconInfo(siid As UInteger, uFlags As UInteger, ByRef sii As SHSTOCKICONINFO) As Integer
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
    End Function
#End Region

    ''' <summary>
    ''' Size of szPath in SHSTOCKICONINFO.
    ''' </summary>
    Private Const MAX_PATH As Integer = 260
    Private Const SIID_SHIELD As UInteger = 77
    Private Const SHGSI_ICON As UInteger = &H100
    ''' <summary>
    ''' The large icon is the absence of the small bit: small requests &amp;H101 and large
    ''' requests &amp;H100.
    ''' </summary>
    Private Const SHGSI_LARGEICON As UInteger = &H0
    Private Const SHGSI_SMALLICON As UInteger = &H1

    ' http://www.vbforums.com/showthread.php?360073-Closing-a-Userform-via-API-Only
    Public Const SC_CLOSE As Long = &HF060&
    Public Const MF_BYCOMMAND As Long = &H0&
    ''' <summary>
    ''' Get the handle of the process that owns the window of interest. 
    ''' </summary>
    ''' <param name="hwnd">window handle, often something returned from FindWindowEx API</param>
    ''' <param name="lpdwProcessId">Pointer to a Long Data Type, usually this is the address (ByRef) of the variable you want to contain the process handle (hence the "by refence value"). </param>
    ''' <returns>Returns the thread identifier of the creating thread. </returns>
    <DllImport("user32", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Overloads Public Shared Function GetWindowThreadProcessId( _
                ByVal hwnd As IntPtr _
            , ByRef lpdwProcessId As Integer _
            ) As Integer

    End Function

    ''' <summary>
    ''' Sets the foreground window. The system assigns a slightly higher priority to the thread that creates the foreground window than it does to other threads. 
    ''' </summary>
    ''' <param name="hwnd">A handle to the window that should be activated and brought to the foreground.</param>
    ''' <returns>Returns nonzero if the window was brought to the foreground, otherwise zero</returns>
    <DllImport("user32", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Overloads Public Shared Function SetForegroundWindow( _
                    ByVal HWnd As IntPtr _
                ) As Boolean

    End Function

    ''' <summary>
    ''' Brings the specified window to the top of the Z order. If the window is a top-level window, it is activated. 
    ''' If the window is a child window, the top-level parent window associated with the child window is activated.
    ''' </summary>
    ''' <param name="hwnd">the handle to the window to bring to the top of the Z order. </param>
    ''' <returns>Returns nonzero if the API succeeded, zero if the API failed.</returns>
    <DllImport("user32", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Overloads Public Shared Function BringWindowToTop( _
                    ByVal HWnd As IntPtr _
                ) As Boolean

    End Function

    ''' <summary>
    ''' The Z order is set by hWndInsertAfter, using the HWND_ values below.
    ''' </summary>
    <DllImportAttribute("user32.dll", EntryPoint:="SetWindowPos", SetLastError:=True)> _
    Public Shared Function SetWindowPos(
          hWnd As IntPtr,
          hWndInsertAfter As IntPtr,
          X As Integer,
          Y As Integer,
          cx As Integer,
          cy As Integer,
          uFlags As SetWindowPosFlags _
      ) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function GetWindow(hWnd As IntPtr, uCmd As GetWindow_Cmd) As IntPtr
    End Function


    <DllImport("user32.dll")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr,
                          ByVal Msg As UInteger,
                          ByVal wParam As IntPtr,
                          ByVal lParam As IntPtr) As IntPtr

    End Function

    ''' <summary>
    ''' Retrieves the length, in characters, of the specified window's title bar text (if the window has a title bar). If the specified window is a control, the function retrieves the length of the text within the control. However, GetWindowTextLength cannot retrieve the length of the text of an edit control in another application. 
    ''' </summary>
    ''' <param name="hwnd">Handle to the window or control. </param>
    ''' <returns>Returns a 32-bit signed INT value containing the character count of the text in the title bar of the specified window or the text in the specified control. If there is no text, the return value is zero. To get extended error information, call GetLastError. </returns>
    ''' <remarks>Commant from the Windows help file for this API: 
    ''' This function cannot retrieve the length of the text of an edit control in another application.</remarks>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function GetWindowTextLength( _
            ByVal hwnd As IntPtr _
        ) As Int32


    End Function

    ''' <summary>
    ''' Retrieves the text of the specified window's title bar (if it has one). If the specified window is a control, the text of the control is copied. However, GetWindowText cannot retrieve the text of a control in another application. 
    ''' </summary>
    ''' <param name="hwnd">Handle to the window or control have its text copied.</param>
    ''' <param name="lpString">Pointer to the buffer that will receive the text. If the string is longer than the buffer, the string is truncated.</param>
    ''' <param name="cch">The maximum number of characters to copy to the buffer, including the NULL character. If the text exceeds this limit, it is truncated. </param>
    ''' <returns>If the function succeeds, the return value is the length, in characters, of the copied string, not including the terminating null character. If the window or control has no title bar or text, if the title bar is empty, or if the window or control handle is invalid, the return value is zero. To get extended error information, call GetLastError.</returns>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function GetWindowText( _
            ByVal hwnd As IntPtr _
            , ByVal lpString As StringBuilder _
            , ByVal cch As Int32 _
        ) As Int32


    End Function

    ''' <summary>
    ''' These values match the native GW_ command codes and must not be renumbered.
    ''' </summary>
    Public Enum GetWindow_Cmd As UInteger
        GW_HWNDFIRST = 0
        GW_HWNDLAST = 1
        GW_HWNDNEXT = 2
        GW_HWNDPREV = 3
        GW_OWNER = 4
        GW_CHILD = 5
        GW_ENABLEDPOPUP = 6

    End Enum

    ''' <summary>
    ''' These are message numbers for SendMessage; WM_CLOSE asks the window to close as if its
    ''' close button were pressed.
    ''' </summary>
    Public Enum WindowsMessageCodes
        WM_CHAR = &H102
        WM_CLOSE = &H10
    End Enum

    ' FindWindowEx は、検索条件の詳しい指定が可能。
    ' https://msdn.microsoft.com/ja-jp/library/windows/desktop/ms633500(v=vs.85).aspx
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function FindWindowEx( _
                ByVal parentHandle As IntPtr _
                , ByVal childAfter As IntPtr _
                , ByVal lclassName As String _
                , ByVal windowTitle As String _
            ) As IntPtr

    End Function

    ''' <summary>
    ''' Either argument may be Nothing to match any value; IntPtr.Zero means no window was
    ''' found.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function FindWindow(ByVal lpClassName As String,
ByVal lpWindowName As String) As IntPtr

    End Function

    <DllImport("USER32.dll")>
    Public Shared Function GetTopWindow(hwnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Public Shared Function IsWindowEnabled(ByVal hWnd As IntPtr) As Boolean

    End Function

    Public Declare Function FindWindowA Lib "user32" (
                ByVal lpClassName As String,
                ByVal lpWindowName As String
            ) As Long

    Public Declare Function GetSystemMenu Lib "user32" ( _
            ByVal hwnd As IntPtr,
            ByVal bRevert As Integer
        ) As IntPtr

    Public Declare Function DeleteMenu Lib "user32" ( _
            ByVal hMenu As IntPtr,
            ByVal nPosition As Integer,
                ByVal wFlags As Integer
        ) As Integer

    Public Declare Function DrawMenuBar Lib "user32" (
                ByVal hwnd As IntPtr
            ) As Integer

    ''' <summary>
    ''' These are special hWndInsertAfter values for SetWindowPos, not real window handles.
    ''' </summary>
    Public Shared ReadOnly HWND_BOTTOM As IntPtr = New IntPtr(1)
    Public Shared ReadOnly HWND_NOTOPMOST As IntPtr = New IntPtr(-2)
    Public Shared ReadOnly HWND_TOP As IntPtr = New IntPtr(0)
    Public Shared ReadOnly HWND_TOPMOST As IntPtr = New IntPtr(-1)

    ''' <summary>
    ''' Bit flags combined with Or: SWP_NOSIZE Or SWP_NOMOVE (3) changes only the Z order.
    ''' </summary>
    Public Enum SetWindowPosFlags
        ' サイズを維持します (cx と cy パラメータは無視されます)
        SWP_NOSIZE = 1
        ' 位置を維持します (X と Y パラメータは無視されます)
        SWP_NOMOVE = 2
        ' ウィンドウをアクティブにしません
        SWP_NOACTIVATE = 16
        ' ウィンドウを表示します
        SWP_SHOWWINDOW = 64
        ' オーナーウィンドウの表示順（Z順序）を変更しません
        NOOWNERZORDER = 512
    End Enum

    ''' <summary>
    ''' Unicode charset makes szPath MAX_PATH wide characters, which matches the shell's
    ''' structure.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure SHSTOCKICONINFO
        Public cbSize As UInteger
        Public hIcon As IntPtr
        Public iSysIconIndex As Integer
        Public iIcon As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)>
        Public szPath As String
    End Structure

    ''' <summary>
    ''' Shield icon を取得する。
    ''' </summary>
    ''' <param name="smallSize"></param>
    ''' <remarks>
    ''' ref:
    ''' http://stackoverflow.com/questions/3567982/the-right-way-to-get-the-uac-shield-icon
    ''' </remarks>
    Public Shared Function GetShieldIcon(smallSize As Boolean) As Icon
        ' SHGetStockIconInfo exists only from Windows Vista (NT 6.0), so older systems get
        ' Nothing.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse Environment.OSVersion.Version.Major < 6 Then
            Return Nothing
        End If

        Dim sii = New SHSTOCKICONINFO()
        ' cbSize must be filled in before the call.
        sii.cbSize = CUInt(Marshal.SizeOf(GetType(SHSTOCKICONINFO)))
        Dim res As Integer = SHGetStockIconInfo(SIID_SHIELD, SHGSI_ICON Or If(smallSize, SHGSI_SMALLICON, SHGSI_LARGEICON), sii)
        If res <> 0 Then
            ' A failing HRESULT is raised as an exception rather than returning an empty icon.
            Marshal.ThrowExceptionForHR(res)
        End If

        Dim shield As Icon = Icon.FromHandle(sii.hIcon)
        Dim result As Icon = CType(shield.Clone(), Icon)
        shield.Dispose()
        DestroyIcon(sii.hIcon)
        Return result
    End Function

    ''' <summary>
    ''' Removes Close from the window's system menu.
    ''' </summary>
    Public Shared Sub RemoveCloseFromSystemMenu(ByVal hwnd As Long)
        Dim lngSysMenu As IntPtr
        Dim lngReturn As Long
        Dim strClass As String

        strClass = "ThunderDFrame"

        'get the current system menu of the userform
        lngSysMenu = GetSystemMenu(New IntPtr(hwnd), 0)

        'delete the close option from the system menu
        lngReturn = DeleteMenu(lngSysMenu, CInt(SC_CLOSE), CInt(MF_BYCOMMAND))

        'refresh the userforms menubar
        lngReturn = DrawMenuBar(New IntPtr(hwnd))
    End Sub

End Class
