Imports Microsoft.Win32
Imports System.Globalization

''' <summary>
''' HKEY_CURRENT_USER の1つの値(キーと値名)を読み書きするクラス
''' </summary>
''' <remarks>
''' Integer は REG_DWORD、Byte() は REG_BINARY、それ以外(String, Decimal)は REG_SZ として扱います。
''' </remarks>
Public MustInherit Class AbstractRegistry(Of T)

    ''' <summary>HKEY_CURRENT_USER からの相対キー</summary>
    Private ReadOnly _key As String
    ''' <summary>値名</summary>
    Private ReadOnly _name As String

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="key">HKEY_CURRENT_USER からの相対キー</param>
    ''' <param name="name">値名</param>
    Protected Sub New(key As String, name As String)
        _key = key
        _name = name
    End Sub

    ''' <summary>
    ''' プロパティのアクセサ名(get_LivePreview など)からプロパティ名を取得します。
    ''' </summary>
    ''' <remarks>先頭の get_ / set_ だけを取り除きます。</remarks>
    Public Shared Function ToPropertyName(name As String) As String
        ' Only a lowercase "get_" or "set_" at the very start is removed, so "get_LivePreview"
        ' becomes "LivePreview", while "LivePreview" and "Get_X" come back unchanged.
        If name.StartsWith("get_") OrElse name.StartsWith("set_") Then
            Return name.Substring(4)
        End If
        Return name
    End Function

    ''' <summary>
    ''' レジストリから値を取得します。
    ''' </summary>
    ''' <returns>値。キーか値名がない場合は T の既定値</returns>
    Public Function GetValueByRegistry() As T
        ' When the key or the value name is missing, GetRegistoryInfo leaves Value as Nothing,
        ' which the caller sees as the default of T, such as 0 for Integer.
        Return GetRegistoryInfo().Value
    End Function

    ''' <summary>
    ''' レジストリに値を設定します。キーがない場合は作成します。
    ''' </summary>
    Public Sub SetValueToRegistry(value As T)
        ' CreateSubKey opens the key for writing and creates any missing part of the path, so the
        ' first write needs no prior setup.
        Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(_key)
            If GetType(T) Is GetType(Integer) Then
                regKey.SetValue(_name, value, RegistryValueKind.DWord)
            ElseIf GetType(T) Is GetType(Byte()) Then
                regKey.SetValue(_name, value, RegistryValueKind.Binary)
            Else
                ' Invariant culture keeps a Decimal 1.5 stored as "1.5" on every machine, which
                ' lets ToValue parse it back with the same culture.
                regKey.SetValue(_name, Convert.ToString(value, CultureInfo.InvariantCulture), RegistryValueKind.String)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' 値名をサブキーとして、その下のすべての値を取得します。
    ''' </summary>
    ''' <returns>値名と値の組。サブキーがない場合は空</returns>
    Public Function GetValuesByRegistry() As Dictionary(Of String, Object)
        Dim values As New Dictionary(Of String, Object)
        ' This opens the key read-only. It returns Nothing when the subkey is absent, which leaves
        ' the dictionary empty.
        Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(SubKeyName)
            If regKey IsNot Nothing Then
                For Each valueName As String In regKey.GetValueNames()
                    ' Value names are unique within one key, so Add cannot meet a duplicate here.
                    values.Add(valueName, regKey.GetValue(valueName))
                Next
            End If
        End Using
        Return values
    End Function

    ''' <summary>
    ''' 値名をサブキーとして、その下の値を指定の値の組に置き換えます。サブキーがない場合は作成します。
    ''' </summary>
    Public Sub SetValuesToRegistry(values As Dictionary(Of String, Object))
        Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(SubKeyName)
            ' Old values are cleared first, so any name not in the dictionary disappears. Child
            ' subkeys are left alone.
            For Each valueName As String In regKey.GetValueNames()
                regKey.DeleteValue(valueName)
            Next
            For Each pair As KeyValuePair(Of String, Object) In values
                ' Without an explicit kind, the registry type comes from the runtime type of each
                ' value, for example Integer as DWORD and String as REG_SZ.
                regKey.SetValue(pair.Key, pair.Value)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' キーと値名の有無、値を取得します。
    ''' </summary>
    Public Function GetRegistoryInfo() As RegistoryInfo(Of T)
        Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(_key)
            If regKey Is Nothing Then
                ' Neither the key nor the value exists.
                Return New RegistoryInfo(Of T)(False, False, Nothing)
            End If
            Dim value As Object = regKey.GetValue(_name)
            If value Is Nothing Then
                ' The key exists but has no value under this name.
                Return New RegistoryInfo(Of T)(True, False, Nothing)
            End If
            Return New RegistoryInfo(Of T)(True, True, ToValue(value))
        End Using
    End Function

    ''' <summary>
    ''' GetRegistoryInfo で取得した状態に戻します。値名がなかった場合は値を削除し、キーもなかった場合は空になったキーを削除します。
    ''' </summary>
    Public Sub SetRegistoryInfo(info As RegistoryInfo(Of T))
        ' The value existed when the state was read, so writing the saved value back restores it.
        If info.HasName Then
            SetValueToRegistry(info.Value)
            Return
        End If
        ' The key has to be opened writable because DeleteValue is called on it.
        Using regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(_key, True)
            If regKey Is Nothing Then Return
            ' Passing False means a value that is already gone raises no error.
            regKey.DeleteValue(_name, False)
            ' The key is kept when it existed originally or still holds anything, so only a key
            ' this class created and left empty is removed.
            If info.HasKey OrElse regKey.ValueCount > 0 OrElse regKey.SubKeyCount > 0 Then Return
        End Using
        ' This runs after the Using block has closed the handle. False makes a key that is already
        ' missing harmless.
        Registry.CurrentUser.DeleteSubKey(_key, False)
    End Sub

    ''' <summary>
    ''' GetValuesByRegistry / SetValuesToRegistry が扱うサブキー
    ''' </summary>
    Private ReadOnly Property SubKeyName As String
        Get
            ' For key "Software\A" and name "B", this gives "Software\A\B".
            Return _key & "\" & _name
        End Get
    End Property

    ''' <summary>
    ''' レジストリから読んだ値を T に変換します。
    ''' </summary>
    Private Shared Function ToValue(value As Object) As T
        ' DWORD values are read back as Integer and binary values as Byte(), so those cases need
        ' no conversion.
        If TypeOf value Is T Then
            Return DirectCast(value, T)
        End If
        ' REG_SZ text is parsed here, for example "1.5" into a Decimal, using the same invariant
        ' culture as SetValueToRegistry.
        Return DirectCast(Convert.ChangeType(value, GetType(T), CultureInfo.InvariantCulture), T)
    End Function

End Class
