''' <summary>
''' Chooses between the Office 15.0 and Office 16.0 registry definitions for each Word setting and
''' returns the chosen object typed as AbstractRegistry(Of T). Every getter reads Has2013 at the
''' moment it is called, so the flag should be set before settings are read; changing it later
''' affects later reads but not objects already handed out. Has2013 starts False, so without an
''' explicit assignment every property resolves to Word2016Registry. The flag is shared per
''' constructed type, so WordRegistry(Of Integer) and WordRegistry(Of String) each need it set
''' separately.
''' </summary>
Public Class WordRegistry(Of T)
    Public Shared Property Has2013 As Boolean

    Public Shared ReadOnly Property LivePreview As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).LivePreview
            Else
                Return Word2016Registry(Of T).LivePreview
            End If
        End Get
    End Property
    Public Shared ReadOnly Property AutosaveInterval As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).AutosaveInterval
            Else
                Return Word2016Registry(Of T).AutosaveInterval
            End If
        End Get
    End Property
    Public Shared ReadOnly Property AutoWordSelect As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).AutoWordSelect
            Else
                Return Word2016Registry(Of T).AutoWordSelect
            End If
        End Get
    End Property
    Public Shared ReadOnly Property WordSpellingOptions As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).WordSpellingOptions
            Else
                Return Word2016Registry(Of T).WordSpellingOptions
            End If
        End Get
    End Property
    Public Shared ReadOnly Property ShowParaMarks As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).ShowParaMarks
            Else
                Return Word2016Registry(Of T).ShowParaMarks
            End If
        End Get
    End Property
    Public Shared ReadOnly Property ShowAllFormatting As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).ShowAllFormatting
            Else
                Return Word2016Registry(Of T).ShowAllFormatting
            End If
        End Get
    End Property
    Public Shared ReadOnly Property DisableBootToOfficeStart As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).DisableBootToOfficeStart
            Else
                Return Word2016Registry(Of T).DisableBootToOfficeStart
            End If
        End Get
    End Property
    Public Shared ReadOnly Property ExpandHeadings As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).ExpandHeadings
            Else
                Return Word2016Registry(Of T).ExpandHeadings
            End If
        End Get
    End Property
    Public Shared ReadOnly Property Ruler As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).Ruler
            Else
                Return Word2016Registry(Of T).Ruler
            End If
        End Get
    End Property
    Public Shared ReadOnly Property AllowSelectionFloaties As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).AllowSelectionFloaties
            Else
                Return Word2016Registry(Of T).AllowSelectionFloaties
            End If
        End Get
    End Property
    Public Shared ReadOnly Property Settings As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).Settings
            Else
                Return Word2016Registry(Of T).Settings
            End If
        End Get
    End Property
    Public Shared ReadOnly Property VBAWarnings As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).VBAWarnings
            Else
                Return Word2016Registry(Of T).VBAWarnings
            End If
        End Get
    End Property
    Public Shared ReadOnly Property AccessVBOM As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).AccessVBOM
            Else
                Return Word2016Registry(Of T).AccessVBOM
            End If
        End Get
    End Property
    Public Shared ReadOnly Property ViewFixedFormat As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).ViewFixedFormat
            Else
                Return Word2016Registry(Of T).ViewFixedFormat
            End If
        End Get
    End Property
    Public Shared ReadOnly Property TypedURLs As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).TypedURLs
            Else
                Return Word2016Registry(Of T).TypedURLs
            End If
        End Get
    End Property
    Public Shared ReadOnly Property DeveloperTools As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).DeveloperTools
            Else
                Return Word2016Registry(Of T).DeveloperTools
            End If
        End Get
    End Property
    Public Shared ReadOnly Property KeepUnsavedChanges As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).KeepUnsavedChanges
            Else
                Return Word2016Registry(Of T).KeepUnsavedChanges
            End If
        End Get
    End Property
    Public Shared ReadOnly Property TableOfAuthoritiesCategories As Core.AbstractRegistry(Of T)
        Get
            If Has2013 Then
                Return Word2013Registry(Of T).TableOfAuthoritiesCategories
            Else
                Return Word2016Registry(Of T).TableOfAuthoritiesCategories
            End If
        End Get
    End Property
End Class
