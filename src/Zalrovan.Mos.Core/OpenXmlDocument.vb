Imports DocumentFormat.OpenXml.Packaging

''' <summary>
''' 読み取り専用で開いた Office 文書 (OpenXml パッケージ) の基本クラスです。
''' </summary>
Public MustInherit Class OpenXmlDocument
    Implements IDisposable

    ''' <summary>
    ''' 開いているパッケージです。Dispose で閉じます。
    ''' </summary>
    Protected Property Package As OpenXmlPackage

    ''' <summary>
    ''' パッケージを閉じます。
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Package IsNot Nothing Then
            Package.Dispose()
            Package = Nothing
        End If
    End Sub

End Class
