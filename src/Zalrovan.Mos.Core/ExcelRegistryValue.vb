' Gives out one shared, cached registry handle per Excel security value under a key that depends
' on Has2013. Each public property passes its own getter's runtime method name to
' GetRegistryValue, which normalizes it with ToPropertyName and uses the result as the cache key.
Imports System.Reflection

Public Class ExcelRegistryValue(Of T)
    Inherits AbstractRegistry(Of T)

    Private Shared ReadOnly Property SecurityKey As String
        Get
            ' The key is only read when a name is first cached, so changing Has2013 later does not
            ' move an existing handle.
            If Has2013 Then
                Return "Software\Microsoft\Office\15.0\Excel\Security"
            Else
                Return "Software\Microsoft\Office\16.0\Excel\Security"
            End If
        End Get
    End Property

    Public Shared Property Has2013 As Boolean

    ''' <summary>
    ''' The cache is shared per closed generic type, so the Of String and Of Integer forms keep
    ''' separate dictionaries.
    ''' </summary>
    Private Shared values As New Dictionary(Of String, ExcelRegistryValue(Of T))

    Private Sub New(ByVal key As String, ByVal name As String)
        MyBase.New(key, name)
    End Sub

    Private Shared Function GetRegistryValue(ByVal name As String) As ExcelRegistryValue(Of T)
        Return GetRegistryValue(SecurityKey, name)
    End Function

    Private Shared Function GetRegistryValue(ByVal key As String, ByVal name As String) As ExcelRegistryValue(Of T)
        name = ToPropertyName(name)
        If values.ContainsKey(name) = False Then
            Dim registry As New ExcelRegistryValue(Of T)(key, name)
            values.Add(name, registry)
        End If
        Return values(name)
    End Function

    Public Shared ReadOnly Property VBAWarnings As ExcelRegistryValue(Of T)
        Get
            Return GetRegistryValue(SecurityKey, MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    Public Shared ReadOnly Property AccessVBOM As ExcelRegistryValue(Of T)
        Get
            Return GetRegistryValue(SecurityKey, MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

End Class
