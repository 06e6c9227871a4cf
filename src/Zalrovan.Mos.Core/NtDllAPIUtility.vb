' Reads the running Windows version by calling ntdll's RtlGetVersion with a sequentially marshaled
' RTL_OSVERSIONINFOEXW. The structure's size field is filled before the call, and only the major
' and minor numbers are kept in the returned Version.
Imports System.Runtime.InteropServices

Public Class NtDllAPIUtility

    ''' <summary>
    ''' RtlGetVersion API
    ''' </summary>
    ''' <param name="PRTL_OSVERSIONINFOW"></param>
    ''' <remarks>
    ''' https://msdn.microsoft.com/ja-jp/library/windows/hardware/ff561910(v=vs.85).aspx
    ''' </remarks>
    <DllImport("ntdll.dll", ExactSpelling:=True)>
    Private Shared Function RtlGetVersion(
            <[In](), Out()> PRTL_OSVERSIONINFOW As RTL_OSVERSIONINFOEXW) As Integer

    End Function

    ''' <summary>
    ''' 正確なWindowsのバージョンを取得する。
    ''' </summary>
    ''' <returns>バージョン</returns>
    ''' <remarks>
    ''' GetVersionEx API の仕様により、互換性を設定で指定したWindowsOSでは正確なOSバージョンが返ってきません。このため、RtlGetVersionを使用します。
    ''' https://msdn.microsoft.com/ja-jp/library/windows/hardware/ff561910(v=vs.85).aspx
    ''' </remarks>
    Public Shared Function GetOsVersionByRtlGetVersion() As Version
        ' RtlGetVersion
        Dim info = New RTL_OSVERSIONINFOEXW()
        ' The size field must hold the marshaled size of the whole structure, including the inline
        ' 128-character string, before the call.
        info.dwOSVersionInfoSize = CUInt(Marshal.SizeOf(info))
        Dim result = NtDllAPIUtility.RtlGetVersion(info)
        ' Any nonzero status counts as failure and yields Nothing, so callers must check for
        ' Nothing before using the result.
        If (result <> 0) Then
            Return Nothing
        End If

        ' バージョン作成
        Return New Version(CInt(info.dwMajorVersion), CInt(info.dwMinorVersion))
    End Function


    ''' <summary>
    ''' RTL_OSVERSIONINFOEXW
    ''' </summary>
    ''' <remarks>
    ''' RtlGetVersionの引数で使用する構造体
    ''' </remarks>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Class RTL_OSVERSIONINFOEXW
        ''' <summary>
        ''' The native side fills these fields by position, so their order and sizes must match the
        ''' native structure; reordering or retyping one shifts every field after it.
        ''' </summary>
        Public dwOSVersionInfoSize As UInt32
        Public dwMajorVersion As UInt32
        Public dwMinorVersion As UInt32
        Public dwBuildNumber As UInt32
        Public dwPlatformId As UInt32
        ''' <summary>
        ''' This is marshaled as an inline buffer of 128 Unicode characters, not as a pointer.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=128)>
        Public szCSDVersion As String
        Public wServicePackMajor As UInt16
        Public wServicePackMinor As UInt16
        Public wSuiteMask As UInt16
        Public bProductType As Byte
        Public bReserved As Byte
    End Class
End Class
