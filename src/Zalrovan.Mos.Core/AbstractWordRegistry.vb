Imports Zalrovan.Mos.Core

''' <summary>
''' Shared members of a generic class exist once per constructed type, so Word2013Registry(Of
''' Integer) and Word2013Registry(Of String) keep separate caches and separate objects for the same
''' setting.
''' </summary>
Public Class Word2013Registry(Of T)
    Inherits AbstractRegistry(Of T)
    ''' <summary>
    ''' Default key for every property that calls the one-argument GetRegistryValue, such as
    ''' LivePreview, AutosaveInterval and Ruler.
    ''' </summary>
    Const OptionKey = "Software\Microsoft\Office\15.0\Word\Options"
    Const DataKey = "Software\Microsoft\Office\15.0\Word\Data"
    ''' <summary>
    ''' Unlike the other keys, this path and IEKey carry no Office version, so the 2013 and 2016
    ''' classes address the same registry location for WordSpellingOptions and TypedURLs.
    ''' </summary>
    Const ProofingTools = "Software\Microsoft\Shared Tools\Proofing Tools\1.0\Office"
    Const Toolbars = "Software\Microsoft\Office\15.0\Common\Toolbars\Word"
    Const SecurityKey = "Software\Microsoft\Office\15.0\Word\Security"
    Const FixedFormatKey = "Software\Microsoft\Office\15.0\Common\FixedFormat"
    Const IEKey = "Software\Microsoft\Internet Explorer"

    ''' <summary>
    ''' Parent of OptionKey and DataKey; only TableOfAuthoritiesCategories reads directly under it.
    ''' </summary>
    Const WordKey = "Software\Microsoft\Office\15.0\Word"

    ''' <summary>
    ''' Private so that instances come only from GetRegistryValue, which keeps one object per name
    ''' in the cache.
    ''' </summary>
    Private Sub New(key As String, name As String)
        MyBase.New(key, name)
    End Sub

    ''' <summary>
    ''' Keyed by the name after ToPropertyName, not by registry key; entries are only added, never
    ''' removed.
    ''' </summary>
    Private Shared values As New Dictionary(Of String, Word2013Registry(Of T))
    ''' <summary>
    ''' Shorthand for settings under OptionKey.
    ''' </summary>
    Private Shared Function GetRegistryValue(name As String) As Word2013Registry(Of T)
        Return GetRegistryValue(OptionKey, name)
    End Function

    ''' <summary>
    ''' The cache lookup ignores key, so if two calls normalise to the same name, the key given on
    ''' the first call is the one stored and later keys for that name have no effect.
    ''' </summary>
    Private Shared Function GetRegistryValue(key As String, name As String) As Word2013Registry(Of T)

        'ToPropertyNameはライブラリに実装
        name = ToPropertyName(name)

        ' オブジェクトがない場合は生成する
        If Not values.ContainsKey(name) Then
            ' Built only on the first request for a name; the ContainsKey check above is what
            ' keeps Add from throwing on a duplicate name.
            Dim o = New Word2013Registry(Of T)(key, name)
            values.Add(name, o)
        End If
        ' Returns the cached instance, so repeated reads of one property give the same object.
        Return values.Item(name)
    End Function

    ''' <summary>
    ''' GetCurrentMethod().Name inside a getter yields the accessor's name, for example
    ''' get_LivePreview, and that string is what ToPropertyName receives. Renaming a property
    ''' therefore changes the name it registers, and the call has to stay directly in its own getter
    ''' for the name to match.
    ''' </summary>
    Public Shared ReadOnly Property LivePreview As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property AutosaveInterval As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property AutoWordSelect As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property WordSpellingOptions As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(ProofingTools, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ShowParaMarks As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ShowAllFormatting As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property DisableBootToOfficeStart As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ExpandHeadings As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property Ruler As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    ''' <summary>
    ''' Same pattern under Toolbars; across these properties, only the key constant passed in
    ''' differs.
    ''' </summary>
    Public Shared ReadOnly Property AllowSelectionFloaties As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(Toolbars, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property Settings As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(DataKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property VBAWarnings As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(SecurityKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property AccessVBOM As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(SecurityKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ViewFixedFormat As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(FixedFormatKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property TypedURLs As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(IEKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property DeveloperTools As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property KeepUnsavedChanges As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    ''' <summary>
    ''' A registry value name with spaces cannot be a property name, so this property passes a
    ''' literal instead of its accessor name; it still goes through ToPropertyName and is cached
    ''' under the result.
    ''' </summary>
    Public Shared ReadOnly Property TableOfAuthoritiesCategories As Word2013Registry(Of T)
        Get
            Return GetRegistryValue(WordKey, "Table of Authorities Categories")
        End Get
    End Property
End Class

''' <summary>
''' Mirrors Word2013Registry with 16.0 in every versioned key. WordRegistry reads each property from
''' both classes, so a setting added to one must also be added here.
''' </summary>
Public Class Word2016Registry(Of T)
    Inherits AbstractRegistry(Of T)
    Const OptionKey = "Software\Microsoft\Office\16.0\Word\Options"
    Const DataKey = "Software\Microsoft\Office\16.0\Word\Data"
    Const ProofingTools = "Software\Microsoft\Shared Tools\Proofing Tools\1.0\Office"
    Const Toolbars = "Software\Microsoft\Office\16.0\Common\Toolbars\Word"
    Const SecurityKey = "Software\Microsoft\Office\16.0\Word\Security"
    Const FixedFormatKey = "Software\Microsoft\Office\16.0\Common\FixedFormat"
    Const IEKey = "Software\Microsoft\Internet Explorer"

    Const WordKey = "Software\Microsoft\Office\16.0\Word"

    Private Sub New(key As String, name As String)
        MyBase.New(key, name)
    End Sub

    ''' <summary>
    ''' Kept apart from Word2013Registry's cache, so the same setting yields distinct objects for
    ''' the two versions.
    ''' </summary>
    Private Shared values As New Dictionary(Of String, Word2016Registry(Of T))
    Private Shared Function GetRegistryValue(name As String) As Word2016Registry(Of T)
        Return GetRegistryValue(OptionKey, name)
    End Function

    ''' <summary>
    ''' Same lookup as in Word2013Registry: only the first call for a normalised name decides which
    ''' key is stored.
    ''' </summary>
    Private Shared Function GetRegistryValue(key As String, name As String) As Word2016Registry(Of T)

        'ToPropertyNameはライブラリに実装
        name = ToPropertyName(name)

        ' オブジェクトがない場合は生成する
        If Not values.ContainsKey(name) Then
            Dim o = New Word2016Registry(Of T)(key, name)
            values.Add(name, o)
        End If
        Return values.Item(name)
    End Function

    Public Shared ReadOnly Property LivePreview As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property AutosaveInterval As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property AutoWordSelect As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property WordSpellingOptions As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(ProofingTools, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ShowParaMarks As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ShowAllFormatting As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property DisableBootToOfficeStart As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ExpandHeadings As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property Ruler As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property AllowSelectionFloaties As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(Toolbars, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property Settings As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(DataKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property VBAWarnings As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(SecurityKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property AccessVBOM As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(SecurityKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property ViewFixedFormat As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(FixedFormatKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property TypedURLs As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(IEKey, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property DeveloperTools As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property KeepUnsavedChanges As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Get
    End Property
    Public Shared ReadOnly Property TableOfAuthoritiesCategories As Word2016Registry(Of T)
        Get
            Return GetRegistryValue(WordKey, "Table of Authorities Categories")
        End Get
    End Property
End Class
