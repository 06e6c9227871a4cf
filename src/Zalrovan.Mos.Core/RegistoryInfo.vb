''' <summary>
''' An immutable result of a registry lookup that tells a missing key apart from a missing value
''' name and carries the value read.
''' </summary>
Public Class RegistoryInfo(Of T)

    ''' <summary>キーの有無</summary>
    Public ReadOnly HasKey As Boolean
    ''' <summary>値名の有無</summary>
    Public ReadOnly HasName As Boolean
    ''' <summary>値</summary>
    Public ReadOnly Value As T

    Public Sub New(hasKey As Boolean, hasName As Boolean, value As T)
        Me.HasKey = hasKey
        Me.HasName = hasName
        Me.Value = value
    End Sub

End Class
