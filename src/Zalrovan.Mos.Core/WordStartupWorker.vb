''' <summary>
''' Casts the inherited OfficeManager to Word15Manager and, at startup, expands the subdocuments of
''' the active Word document; rollback does nothing.
''' </summary>
Public Class WordStartupWorker
    Inherits AbstractStartupWorker

    Public ReadOnly Property Word15Manager As Word15Manager
        Get
            Return DirectCast(OfficeManager, Word15Manager)
        End Get
    End Property

    Public Overrides Sub InitializeStartup()
        Dim doc As Microsoft.Office.Interop.Word.Document = Word15Manager.Application.ActiveDocument
        doc.Subdocuments.Expanded = True
    End Sub

    Public Overrides Sub RollbackStartup()
    End Sub
End Class
