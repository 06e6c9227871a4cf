''' <summary>
''' Hands out one shared handle per Internet Explorer page-setup value, all under the fixed
''' PageSetup key. Each public property passes a fixed value name such as "margin_bottom" or
''' "Print_Background" to the one-argument GetRegistryValue, which adds the key. The two-argument
''' overload normalizes the name with ToPropertyName and creates the handle only on first request.
''' It stores the handle in a shared dictionary, so later calls with the same normalized name get
''' the same instance. The dictionary is shared per closed generic type, so PageSetupRegistry(Of
''' String).Header and PageSetupRegistry(Of Decimal).Header are separate instances. Reading and
''' writing are left to the inherited AbstractRegistry members.
''' </summary>
Public Class PageSetupRegistry(Of T)
    Inherits AbstractRegistry(Of T)

    Const PageSetupKey As String = "Software\Microsoft\Internet Explorer\PageSetup"
    Private Shared values As New Dictionary(Of String, PageSetupRegistry(Of T))

    Private Sub New(ByVal key As String, ByVal name As String)
        MyBase.New(key, name)
    End Sub

    Private Shared Function GetRegistryValue(ByVal name As String) As PageSetupRegistry(Of T)
        Return GetRegistryValue(PageSetupKey, name)
    End Function

    Private Shared Function GetRegistryValue(ByVal key As String, ByVal name As String) As PageSetupRegistry(Of T)
        name = ToPropertyName(name)
        If values.ContainsKey(name) = False Then
            Dim registry As New PageSetupRegistry(Of T)(key, name)
            values.Add(name, registry)
        End If
        Return values(name)
    End Function

    Public Shared ReadOnly Property Header As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("header")
        End Get
    End Property

    Public Shared ReadOnly Property Footer As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("footer")
        End Get
    End Property

    Public Shared ReadOnly Property MarginBottom As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_bottom")
        End Get
    End Property

    Public Shared ReadOnly Property MarginLeft As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_left")
        End Get
    End Property

    Public Shared ReadOnly Property MarginRight As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_right")
        End Get
    End Property

    Public Shared ReadOnly Property MarginTop As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("margin_top")
        End Get
    End Property

    Public Shared ReadOnly Property PrintBackground As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("Print_Background")
        End Get
    End Property

    Public Shared ReadOnly Property ShrinkToFit As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("Shrink_To_Fit")
        End Get
    End Property

    Public Shared ReadOnly Property Font As PageSetupRegistry(Of T)
        Get
            Return GetRegistryValue("font")
        End Get
    End Property

End Class
