' Describes Excel registry settings under the Office 16.0 keys and picks between the 2013 and 2016
' sets through a shared flag. Each public property passes the name of its own getter, for example
' get_VBAWarnings, to GetRegistryValue. GetRegistryValue converts that name with ToPropertyName,
' then creates at most one instance per converted name in a shared dictionary and returns it.
' Since the dictionary is shared in a generic class, each T has its own cache. ExcelRegistry reads
' Has2013 on every access, so changing the flag changes what later calls return.
Imports Zalrovan.Mos.Core

Public Class Excel2016Registry(Of T)
    Inherits AbstractRegistry(Of T)

    Private Const ExcelKey As String = "Software\Microsoft\Office\16.0\Excel\Options"
    Private Const FixedFormatKey As String = "Software\Microsoft\Office\16.0\Common\FixedFormat"
    Private Const SecurityKey As String = "Software\Microsoft\Office\16.0\Excel\Security"

    ''' <summary>
    ''' Cache keyed only by converted name; a later call with the same name and a different key gets
    ''' the first instance back.
    ''' </summary>
    Private Shared values As New Dictionary(Of String, Excel2016Registry(Of T))

    ''' <summary>
    ''' Private, so instances come only from GetRegistryValue and stay unique per name.
    ''' </summary>
    Private Sub New(key As String, name As String)
        MyBase.New(key, name)
    End Sub

    ''' <summary>
    ''' Shorthand for settings under the Options key.
    ''' </summary>
    Private Shared Function GetRegistryValue(name As String) As Excel2016Registry(Of T)
        Return GetRegistryValue(ExcelKey, name)
    End Function

    Private Shared Function GetRegistryValue(key As String, name As String) As Excel2016Registry(Of T)
        name = AbstractRegistry(Of T).ToPropertyName(name)
        ' Create on first request only; later requests return the cached instance, so callers can
        ' compare instances by reference.
        If values.ContainsKey(name) = False Then
            Dim keyValue = New Excel2016Registry(Of T)(key, name)
            values.Add(name, keyValue)
        End If
        Return values(name)
    End Function

    ''' <summary>
    ''' 拡大縮小印刷
    ''' </summary>
    Public Shared ReadOnly Property ViewFixedFormat As Excel2016Registry(Of T)
        Get
            ' GetCurrentMethod here is the property getter, so the name passed is the getter name
            ' rather than the bare property name.
            Return GetRegistryValue(FixedFormatKey, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Get
    End Property

    ''' <summary>
    ''' VBA マクロ警告
    ''' </summary>
    Public Shared ReadOnly Property VBAWarnings As Excel2016Registry(Of T)
        Get
            Return GetRegistryValue(SecurityKey, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Get
    End Property

    ''' <summary>
    ''' VBA プロジェクト オブジェクト モデル
    ''' </summary>
    Public Shared ReadOnly Property AccessVBOM As Excel2016Registry(Of T)
        Get
            Return GetRegistryValue(SecurityKey, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Get
    End Property

    Public Shared ReadOnly Property Options As Excel2016Registry(Of T)
        Get
            ' Uses the one-argument overload, so this setting lives under ExcelKey.
            Return GetRegistryValue(System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Get
    End Property

End Class

''' <summary>
''' Facade returning the base type, so callers need not know which Excel version's keys apply.
''' </summary>
Public Class ExcelRegistry(Of T)

    ''' <summary>
    ''' Defaults to False, so the 2016 instances are returned until a caller sets it.
    ''' </summary>
    Public Shared Property Has2013 As Boolean

    ''' <summary>
    ''' 拡大縮小印刷
    ''' </summary>
    Public Shared ReadOnly Property ViewFixedFormat As AbstractRegistry(Of T)
        Get
            ' Evaluated on each read; the result is not stored here.
            Return If(Has2013, Excel2013Registry(Of T).ViewFixedFormat, Excel2016Registry(Of T).ViewFixedFormat)
        End Get
    End Property

    ''' <summary>
    ''' VBA マクロ警告
    ''' </summary>
    Public Shared ReadOnly Property VBAWarnings As AbstractRegistry(Of T)
        Get
            Return If(Has2013, Excel2013Registry(Of T).VBAWarnings, Excel2016Registry(Of T).VBAWarnings)
        End Get
    End Property

    ''' <summary>
    ''' VBA プロジェクト オブジェクト モデル
    ''' </summary>
    Public Shared ReadOnly Property AccessVBOM As AbstractRegistry(Of T)
        Get
            Return If(Has2013, Excel2013Registry(Of T).AccessVBOM, Excel2016Registry(Of T).AccessVBOM)
        End Get
    End Property

    Public Shared ReadOnly Property Options As AbstractRegistry(Of T)
        Get
            Return If(Has2013, Excel2013Registry(Of T).Options, Excel2016Registry(Of T).Options)
        End Get
    End Property

End Class
