Option Strict On
Option Explicit On
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' スコープの間だけ comctl32 v6 (ビジュアルスタイル) のアクティベーションコンテキストを有効にします。
''' TaskDialog は comctl32 v6 でのみ利用できます。
''' </summary>
Public Class EnableThemingInScope
    Implements IDisposable

    ''' <summary>
    ''' Sequential Unicode layout makes the String fields marshal as wide-character pointers. The
    ''' field order must match the native ACTCTXW structure, because cbSize is taken from this
    ''' layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure ACTCTX
        Public cbSize As Integer
        Public dwFlags As Integer
        Public lpSource As String
        Public wProcessorArchitecture As UShort
        Public wLangId As UShort
        Public lpAssemblyDirectory As String
        Public lpResourceName As IntPtr
        Public lpApplicationName As String
        Public hModule As IntPtr
    End Structure

    ''' <summary>
    ''' Without these flags, CreateActCtx ignores lpResourceName and lpAssemblyDirectory.
    ''' </summary>
    Private Const ACTCTX_FLAG_RESOURCE_NAME_VALID As Integer = &H8
    Private Const ACTCTX_FLAG_ASSEMBLY_DIRECTORY_VALID As Integer = &H4

    Private Declare Unicode Function CreateActCtx Lib "kernel32.dll" Alias "CreateActCtxW" (ByRef actctx As ACTCTX) As IntPtr
    Private Declare Function ActivateActCtx Lib "kernel32.dll" (ByVal hActCtx As IntPtr, ByRef lpCookie As IntPtr) As Boolean
    Private Declare Function DeactivateActCtx Lib "kernel32.dll" (ByVal dwFlags As Integer, ByVal lpCookie As IntPtr) As Boolean
    Private Declare Sub ReleaseActCtx Lib "kernel32.dll" (ByVal hActCtx As IntPtr)

    ''' <summary>
    ''' IntPtr.Zero in either field means there is nothing to undo, and Dispose checks both.
    ''' </summary>
    Private _context As IntPtr = IntPtr.Zero
    Private _cookie As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' enable が True のとき、System.Windows.Forms に埋め込まれた comctl32 v6 のマニフェストでコンテキストを有効にします。
    ''' </summary>
    Public Sub New(ByVal enable As Boolean)
        ' When theming is disabled or the OS is not NT, both handles stay Zero and Dispose does
        ' nothing.
        If Not enable OrElse Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            Return
        End If
        ' The manifest is read from the System.Windows.Forms assembly file, as resource 101 inside
        ' it.
        Dim manifestAssembly As String = GetType(Control).Assembly.Location
        Dim context As New ACTCTX With {
            .cbSize = Marshal.SizeOf(GetType(ACTCTX)),
            .lpSource = manifestAssembly,
            .lpAssemblyDirectory = Path.GetDirectoryName(manifestAssembly),
            .lpResourceName = New IntPtr(101),
            .dwFlags = ACTCTX_FLAG_RESOURCE_NAME_VALID Or ACTCTX_FLAG_ASSEMBLY_DIRECTORY_VALID}
        _context = CreateActCtx(context)
        ' CreateActCtx signals failure with INVALID_HANDLE_VALUE (-1). Resetting the field to Zero
        ' keeps Dispose from releasing an invalid handle.
        If _context = New IntPtr(-1) Then
            _context = IntPtr.Zero
            Return
        End If
        ' If activation fails, the context is kept but the cookie is cleared, so Dispose only
        ' releases it.
        If Not ActivateActCtx(_context, _cookie) Then
            _cookie = IntPtr.Zero
        End If
    End Sub

    ''' <summary>
    ''' コンテキストを無効にして解放します。
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deactivation must come before release. Zeroing each field makes a second Dispose call
        ' harmless.
        If _cookie <> IntPtr.Zero Then
            DeactivateActCtx(0, _cookie)
            _cookie = IntPtr.Zero
        End If
        If _context <> IntPtr.Zero Then
            ReleaseActCtx(_context)
            _context = IntPtr.Zero
        End If
    End Sub
End Class
