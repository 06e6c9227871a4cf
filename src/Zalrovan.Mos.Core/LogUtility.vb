''' <summary>
''' Writes log entries through My.Application.Log, prefixing the calling method as type and method
''' name; exception entries append the full exception text after the extra message.
''' </summary>
Public Class LogUtility

    Public Shared Sub WriteEntry(source As Reflection.MethodBase, comment As String, eventType As TraceEventType)
        My.Application.Log.WriteEntry($"{source.DeclaringType.Name}.{source.Name} : {comment}", eventType)
    End Sub

    Public Shared Sub WriteException(ex As Exception, eventType As TraceEventType, additionalInfo As String)
        My.Application.Log.WriteException(ex, eventType, $"{additionalInfo}{vbCrLf}{ex.ToString()}")
    End Sub

End Class
