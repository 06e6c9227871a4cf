Imports System.Runtime.InteropServices

''' <summary>
''' Asks WinINet whether the system reports an internet connection; lpdwFlags receives the
''' connection type, and dwReserved must be 0.
''' </summary>
Public Class WinINetAPIUtility
    ''' <summary>
    ''' ネットに繋がってるかどうか
    ''' </summary>
    ''' <param name="lpdwFlags"></param>
    ''' <param name="dwReserved"></param>
    <DllImport("wininet.dll")>
    Public Shared Function InternetGetConnectedState(ByRef lpdwFlags As Integer, dwReserved As Integer) As Boolean
    End Function

End Class
