Imports System.IO

''' <summary>
''' ファイルの種類に合う Office マネージャーを取得します。マネージャーは種類ごとに 1 つで、
''' 保存したマネージャーが採点時にも使われます (LastStatus を保持するため)。
''' </summary>
Public Class OfficeManagerFactory

    ''' <summary>
    ''' Looks up an Office manager by file extension and quits the managers on request. Managers
    ''' builds a fresh two-element array on every access from Word15Manager.Instance and then
    ''' Excel15Manager.Instance. Lookups test the managers in that order, so Word wins when both
    ''' accept the same extensions.
    ''' </summary>
    Private Shared ReadOnly Property Managers As AbstractOfficeManager()
        Get
            Return New AbstractOfficeManager() {Word15Manager.Instance, Excel15Manager.Instance}
        End Get
    End Property

    ''' <summary>
    ''' ファイル名の拡張子に合うマネージャーを取得します。
    ''' </summary>
    Public Shared Function GetManagerByFileName(fileName As String) As AbstractOfficeManager
        ' The extension handed on keeps its leading dot, so "report.docx" is looked up as ".docx".
        Return GetManagerByFileExtension(Path.GetExtension(fileName))
    End Function

    ''' <summary>
    ''' 拡張子 (カンマ区切りで複数可) のすべてに合うマネージャーを取得します。ないときは Nothing です。
    ''' </summary>
    Public Shared Function GetManagerByFileExtension(extension As String) As AbstractOfficeManager
        ' Entries are not trimmed, so ".docx, .docm" yields ".docx" and " .docm" with a leading
        ' space.
        Dim extensions As New List(Of String)(extension.Split(","c))
        For Each manager As AbstractOfficeManager In Managers
            If manager.IsAssociatedExtension(extensions) Then
                Return manager
            End If
        Next
        ' Reached when no manager accepts the list, so callers must check for Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' 起動しているすべての Office アプリケーションを保存せずに終了します。
    ''' </summary>
    Public Shared Sub Quit()
        For Each manager As AbstractOfficeManager In Managers
            ' Quit(True) runs on each manager in turn, so an exception from the first manager's
            ' Quit keeps the second from being quit.
            manager.Quit(True)
        Next
    End Sub

End Class
