' Strips runs of CR and LF from both ends of a string but keeps inner line breaks; the second
' method then also trims whitespace.
Imports System.Text.RegularExpressions


Public Class StringUtility

    Public Shared Function TrimEndNewLine(ByVal source As String) As String
        source = Regex.Replace(source, "[\r\n]+$", "")
        source = Regex.Replace(source, "^[\r\n]+", "")
        Return source
    End Function

    Public Shared Function TrimSpaceAndEndNewLine(ByVal source As String) As String
        Return TrimEndNewLine(source).Trim()
    End Function

End Class
