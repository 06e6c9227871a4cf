''' <summary>
''' WordSettingsWorker が扱う Word 2013 のレジストリ値(15.0 のキー)
''' </summary>
Public Class WordRegistryValue2013(Of T)
    Inherits AbstractRegistry(Of T)

    ''' <summary>
    ''' Every instance of this class is built with this one key path; only the value name differs
    ''' between them.
    ''' </summary>
    Private Const OptionKey As String = "Software\Microsoft\Office\15.0\Word\Options"

    ''' <summary>
    ''' 値名ごとに1つのインスタンスを保持します。
    ''' </summary>
    Private Shared values As New Dictionary(Of String, WordRegistryValue2013(Of T))

    ''' <summary>
    ''' Private, so instances can only come from GetRegistryValue, which keeps one per value name.
    ''' </summary>
    Private Sub New(ByVal key As String, ByVal name As String)
        MyBase.New(key, name)
    End Sub

    ''' <summary>
    ''' Repeated property reads return the same cached instance. The dictionary is a Shared field of
    ''' a generic class, so each type argument T has its own dictionary: WordRegistryValue2013(Of
    ''' Integer).Ruler and WordRegistryValue2013(Of String).Ruler are separate objects.
    ''' </summary>
    Private Shared Function GetRegistryValue(ByVal name As String) As WordRegistryValue2013(Of T)
        ' The name goes through ToPropertyName before both the lookup and the construction, so the
        ' cache key and the value name given to the base class are the same string.
        name = ToPropertyName(name)
        If values.ContainsKey(name) = False Then
            values.Add(name, New WordRegistryValue2013(Of T)(OptionKey, name))
        End If
        Return values(name)
    End Function

    ''' <summary>既定の表示モード</summary>
    Public Shared ReadOnly Property PreferredView As WordRegistryValue2013(Of T)
        Get
            ' Inside a property getter, GetCurrentMethod().Name is the accessor name
            ' "get_PreferredView", not "PreferredView", and it reaches ToPropertyName in that
            ' form. Adding a value needs only a copy of this getter under a new property name.
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>ルーラーの表示</summary>
    Public Shared ReadOnly Property Ruler As WordRegistryValue2013(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

End Class

''' <summary>
''' WordSettingsWorker が扱う Word 2016 のレジストリ値(16.0 のキー)
''' </summary>
Public Class WordRegistryValue2016(Of T)
    Inherits AbstractRegistry(Of T)

    ''' <summary>
    ''' The layout matches the 2013 class. Only this key path differs, and this class keeps its own
    ''' separate cache.
    ''' </summary>
    Private Const OptionKey As String = "Software\Microsoft\Office\16.0\Word\Options"

    ''' <summary>
    ''' 値名ごとに1つのインスタンスを保持します。
    ''' </summary>
    Private Shared values As New Dictionary(Of String, WordRegistryValue2016(Of T))

    Private Sub New(ByVal key As String, ByVal name As String)
        MyBase.New(key, name)
    End Sub

    ''' <summary>
    ''' This works the same way as the 2013 version: the ToPropertyName result is both the cache key
    ''' and the value name under this class's key.
    ''' </summary>
    Private Shared Function GetRegistryValue(ByVal name As String) As WordRegistryValue2016(Of T)
        name = ToPropertyName(name)
        If values.ContainsKey(name) = False Then
            values.Add(name, New WordRegistryValue2016(Of T)(OptionKey, name))
        End If
        Return values(name)
    End Function

    ''' <summary>既定の表示モード</summary>
    Public Shared ReadOnly Property PreferredView As WordRegistryValue2016(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

    ''' <summary>ルーラーの表示</summary>
    Public Shared ReadOnly Property Ruler As WordRegistryValue2016(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property

End Class
