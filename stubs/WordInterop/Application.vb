' Stand-in for Microsoft Word (Word.Application) and its interop assembly
' Microsoft.Office.Interop.Word, which can't be had here. CreateObject("Word.Application")
' finds this class by its ProgId. It opens, saves, closes and quits real files and keeps the
' window and view state the program sets and reads; it shows no window. The state a .docx holds
' (track changes, marked as final, zoom, comments shown) is taken from the file, and the Normal
' template's VBA project from the Normal.dotm file (VBProject.vb).
Imports System.Runtime.InteropServices
Imports DocumentFormat.OpenXml.CustomProperties
Imports DocumentFormat.OpenXml.Packaging
Imports Wordprocessing = DocumentFormat.OpenXml.Wordprocessing

Namespace Microsoft.Office.Interop.Word

    ''' <summary>
    ''' The Word application: its documents, active window and options.
    ''' </summary>
    <ComVisible(True), ProgId("Word.Application")>
    Public Class Application

        Private ReadOnly _documents As Documents

        Public Sub New()
            _documents = New Documents()
        End Sub

        Public Property Visible As Boolean
        Public Property WindowState As WdWindowState = WdWindowState.wdWindowStateNormal
        Public Property Top As Integer
        Public Property Left As Integer
        Public Property Width As Integer = 800
        Public Property Height As Integer = 600

        ''' <summary>The open documents.</summary>
        Public ReadOnly Property Documents As Documents
            Get
                Return _documents
            End Get
        End Property

        ''' <summary>The document opened last; throws like Word when none is open.</summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                If _documents.Count = 0 Then
                    Throw New COMException("This command is not available because no document is open.")
                End If
                Return _documents(_documents.Count)
            End Get
        End Property

        ''' <summary>The window of the active document.</summary>
        Public ReadOnly Property ActiveWindow As Window
            Get
                Return ActiveDocument.ActiveWindow
            End Get
        End Property

        Public ReadOnly Property Options As New Options()

        ''' <summary>
        ''' The Normal template: Normal.dotm in the user's Templates folder (roaming
        ''' Microsoft\Templates), where Word keeps the macros it records.
        ''' </summary>
        Public ReadOnly Property NormalTemplate As Template
            Get
                Return New Template(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Templates", "Normal.dotm"))
            End Get
        End Property

        ''' <summary>Closes every document (saving them unless told not to) and ends the application.</summary>
        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            For Each document As Document In _documents.ToList()
                document.Close(SaveChanges)
            Next
            Visible = False
        End Sub

        Public Sub Activate()
        End Sub

    End Class

    ''' <summary>A template file and its VBA project.</summary>
    Public Class Template

        Private ReadOnly _fullName As String

        Friend Sub New(fullName As String)
            _fullName = fullName
        End Sub

        ''' <summary>The VBA project of the template file.</summary>
        Public ReadOnly Property VBProject As Global.Microsoft.Vbe.Interop.VBProject
            Get
                Return New Global.Microsoft.Vbe.Interop.VBProject(_fullName)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The collection of open documents (1-based, as in Word).
    ''' </summary>
    Public Class Documents
        Implements IEnumerable(Of Document)

        Private ReadOnly _items As New List(Of Document)

        Friend Sub New()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Document
            Get
                Return _items(CInt(index) - 1)
            End Get
        End Property

        ''' <summary>Opens a file that exists; Word fails the same way for a missing one.</summary>
        Public Function Open(FileName As Object, Optional ConfirmConversions As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing,
                             Optional PasswordTemplate As Object = Nothing, Optional Revert As Object = Nothing,
                             Optional WritePasswordDocument As Object = Nothing, Optional WritePasswordTemplate As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Encoding As Object = Nothing, Optional Visible As Object = Nothing) As Document
            Dim file As New FileInfo(CStr(FileName))
            If Not file.Exists Then
                Throw New COMException("Sorry, we couldn't find your file. " & file.FullName)
            End If
            Dim document As New Document(Me, file.FullName)
            _items.Add(document)
            Return document
        End Function

        ''' <summary>Adds a new, unsaved document.</summary>
        Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing, Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Document
            Dim document As New Document(Me, Nothing)
            _items.Add(document)
            Return document
        End Function

        Friend Sub Remove(document As Document)
            _items.Remove(document)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Document) Implements IEnumerable(Of Document).GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

    End Class

    ''' <summary>
    ''' An open document. The file on disk is the document: saving in place keeps it, saving
    ''' under another name copies it. The state the file holds is taken from it when first asked
    ''' for after it opens, and again, value by value, where the file changed it since (the
    ''' tester's save).
    ''' </summary>
    Public Class Document

        Private ReadOnly _documents As Documents
        Private _fullName As String
        Private ReadOnly _state As New DocumentState()
        ' The state as the file held it when last read, and the file's time then
        Private _fileState As DocumentState
        Private _fileTime As DateTime

        Friend Sub New(documents As Documents, fullName As String)
            _documents = documents
            _fullName = fullName
            ActiveWindow = New Window(Me)
            MailMerge = New MailMerge()
        End Sub

        Public ReadOnly Property FullName As String
            Get
                Return _fullName
            End Get
        End Property

        Public ReadOnly Property Path As String
            Get
                Return If(_fullName Is Nothing, String.Empty, IO.Path.GetDirectoryName(_fullName))
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
        Public ReadOnly Property Subdocuments As New Subdocuments()
        Public ReadOnly Property MailMerge As MailMerge

        ''' <summary>Marked as final (the custom document property _MarkAsFinal).</summary>
        Public Property Final As Boolean
            Get
                Return State.Final
            End Get
            Set(value As Boolean)
                State.Final = value
            End Set
        End Property

        ''' <summary>Track changes on (w:trackRevisions in the settings part).</summary>
        Public Property TrackRevisions As Boolean
            Get
                Return State.TrackRevisions
            End Get
            Set(value As Boolean)
                State.TrackRevisions = value
            End Set
        End Property

        ''' <summary>
        ''' The state Word holds for the document, after taking what the file changed since it was
        ''' last read: a value the program set stays as set unless the file changed it.
        ''' </summary>
        Friend ReadOnly Property State As DocumentState
            Get
                If _fullName IsNot Nothing AndAlso File.GetLastWriteTimeUtc(_fullName) <> _fileTime Then
                    _fileTime = File.GetLastWriteTimeUtc(_fullName)
                    Dim read As DocumentState = DocumentState.Read(_fullName)
                    If _fileState Is Nothing OrElse read.TrackRevisions <> _fileState.TrackRevisions Then _state.TrackRevisions = read.TrackRevisions
                    If _fileState Is Nothing OrElse read.Final <> _fileState.Final Then _state.Final = read.Final
                    If _fileState Is Nothing OrElse read.ZoomPercentage <> _fileState.ZoomPercentage Then _state.ZoomPercentage = read.ZoomPercentage
                    If _fileState Is Nothing OrElse read.ShowComments <> _fileState.ShowComments Then _state.ShowComments = read.ShowComments
                    _fileState = read
                End If
                Return _state
            End Get
        End Property

        ''' <summary>Saves in place. A new document has no file to save to.</summary>
        Public Sub Save()
            If _fullName Is Nothing Then
                Throw New COMException("The document has no file name; use SaveAs2.")
            End If
        End Sub

        ''' <summary>Saves the document under another name; it then stands for that file.</summary>
        Public Sub SaveAs2(Optional FileName As Object = Nothing, Optional FileFormat As Object = Nothing, Optional LockComments As Object = Nothing,
                           Optional Password As Object = Nothing, Optional AddToRecentFiles As Object = Nothing, Optional WritePassword As Object = Nothing,
                           Optional ReadOnlyRecommended As Object = Nothing, Optional EmbedTrueTypeFonts As Object = Nothing,
                           Optional SaveNativePictureFormat As Object = Nothing, Optional SaveFormsData As Object = Nothing,
                           Optional SaveAsAOCELetter As Object = Nothing, Optional Encoding As Object = Nothing)
            Dim target As String = IO.Path.GetFullPath(CStr(FileName))
            If _fullName Is Nothing Then
                Throw New COMException("A new document has no content to save here.")
            End If
            If Not String.Equals(target, _fullName, StringComparison.OrdinalIgnoreCase) Then
                IO.File.Copy(_fullName, target, True)
                _fullName = target
            End If
        End Sub

        ''' <summary>Closes the document, saving it first when SaveChanges is wdSaveChanges.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CInt(SaveChanges) = WdSaveOptions.wdSaveChanges AndAlso _fullName IsNot Nothing Then
                Save()
            End If
            _documents.Remove(Me)
        End Sub

    End Class

    ''' <summary>A document window and its view.</summary>
    Public Class Window

        Friend Sub New(document As Document)
            View = New View(document)
        End Sub

        Public ReadOnly Property View As View
        Public Property DisplayRulers As Boolean = True
        ''' <summary>No native window exists here.</summary>
        Public ReadOnly Property Hwnd As Integer = 0

    End Class

    ''' <summary>The view settings of a window.</summary>
    Public Class View
        Private ReadOnly _document As Document

        Friend Sub New(document As Document)
            _document = document
            Zoom = New Zoom(document)
        End Sub

        Public ReadOnly Property Zoom As Zoom
        Public ReadOnly Property RevisionsFilter As New RevisionsFilter()

        ''' <summary>Comments shown (w:revisionView w:comments in the settings part).</summary>
        Public Property ShowComments As Boolean
            Get
                Return _document.State.ShowComments
            End Get
            Set(value As Boolean)
                _document.State.ShowComments = value
            End Set
        End Property
        Public Property RevisionsBalloonSide As Integer = 1
        Public Property RevisionsBalloonShowConnectingLines As Boolean = True
    End Class

    Public Class Zoom
        Private ReadOnly _document As Document

        Friend Sub New(document As Document)
            _document = document
        End Sub

        ''' <summary>The zoom percentage (w:zoom w:percent in the settings part).</summary>
        Public Property Percentage As Integer
            Get
                Return _document.State.ZoomPercentage
            End Get
            Set(value As Integer)
                _document.State.ZoomPercentage = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The state of a document that Word keeps in the .docx: the settings part (w:trackRevisions,
    ''' w:zoom, w:revisionView) and the custom document property _MarkAsFinal.
    ''' </summary>
    Friend Class DocumentState
        Public TrackRevisions As Boolean
        Public Final As Boolean
        Public ZoomPercentage As Integer = 100
        Public ShowComments As Boolean = True

        ''' <summary>Reads the state a .docx holds; what it leaves out has Word's default.</summary>
        Public Shared Function Read(fileName As String) As DocumentState
            Dim state As New DocumentState()
            Try
                Using document As WordprocessingDocument = WordprocessingDocument.Open(fileName, False)
                    Dim settings As Wordprocessing.Settings = document.MainDocumentPart?.DocumentSettingsPart?.Settings
                    If settings IsNot Nothing Then
                        ' w:trackRevisions without w:val is on; w:revisionView without w:comments shows them
                        Dim track As Wordprocessing.TrackRevisions = settings.GetFirstChild(Of Wordprocessing.TrackRevisions)()
                        state.TrackRevisions = track IsNot Nothing AndAlso (track.Val Is Nothing OrElse track.Val.Value)
                        Dim zoom As Wordprocessing.Zoom = settings.GetFirstChild(Of Wordprocessing.Zoom)()
                        If zoom?.Percent IsNot Nothing Then
                            state.ZoomPercentage = CInt(zoom.Percent.Value.TrimEnd("%"c))
                        End If
                        Dim revisionView As Wordprocessing.RevisionView = settings.GetFirstChild(Of Wordprocessing.RevisionView)()
                        state.ShowComments = revisionView?.Comments Is Nothing OrElse revisionView.Comments.Value
                    End If
                    Dim markAsFinal As CustomDocumentProperty = document.CustomFilePropertiesPart?.Properties?.Elements(Of CustomDocumentProperty)().FirstOrDefault(Function(p) p.Name?.Value = "_MarkAsFinal")
                    state.Final = markAsFinal?.VTBool IsNot Nothing AndAlso Xml.XmlConvert.ToBoolean(markAsFinal.VTBool.Text)
                End Using
            Catch ex As FileFormatException
                ' No package (a .doc, an empty file): it holds none of this here; Word's defaults stay
            End Try
            Return state
        End Function
    End Class

    Public Class RevisionsFilter
        Public Property Markup As WdRevisionsMarkup = WdRevisionsMarkup.wdRevisionsMarkupSimple
        Public Property View As WdRevisionsView = WdRevisionsView.wdRevisionsViewFinal
    End Class

    Public Class Subdocuments
        Public Property Expanded As Boolean
    End Class

    ''' <summary>Word options the program reads.</summary>
    Public Class Options
        Public Property MoveToTextMark As Integer = 1
        Public Property RevisedPropertiesMark As Integer = 4
        Public Property RevisedPropertiesColor As Integer = -1
    End Class

    ''' <summary>Mail merge of a document; the data source is the file the program names.</summary>
    Public Class MailMerge
        Public Property MainDocumentType As WdMailMergeMainDocType = WdMailMergeMainDocType.wdNotAMergeDocument
        Public Property ViewMailMergeFieldCodes As Integer
        Public Property DataSource As MailMergeDataSource

        Public Sub OpenDataSource(Name As String, Optional Format As Object = Nothing, Optional ConfirmConversions As Object = Nothing,
                                  Optional [ReadOnly] As Object = Nothing, Optional LinkToSource As Object = Nothing,
                                  Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing,
                                  Optional PasswordTemplate As Object = Nothing, Optional Revert As Object = Nothing,
                                  Optional WritePasswordDocument As Object = Nothing, Optional WritePasswordTemplate As Object = Nothing,
                                  Optional Connection As Object = Nothing, Optional SQLStatement As Object = Nothing,
                                  Optional SQLStatement1 As Object = Nothing, Optional OpenExclusive As Object = Nothing,
                                  Optional SubType As Object = Nothing)
            If Not File.Exists(Name) Then
                Throw New COMException("The data source could not be opened: " & Name)
            End If
            DataSource = New MailMergeDataSource()
        End Sub
    End Class

    Public Class MailMergeDataSource
        Private ReadOnly _fields As New Dictionary(Of WdMappedDataFields, MappedDataField)

        Friend Sub New()
        End Sub

        Public Property ActiveRecord As WdMailMergeActiveRecord = WdMailMergeActiveRecord.wdFirstRecord
        Public Property QueryString As String

        Default Public ReadOnly Property MappedDataFields(index As WdMappedDataFields) As MappedDataField
            Get
                If Not _fields.ContainsKey(index) Then
                    _fields(index) = New MappedDataField()
                End If
                Return _fields(index)
            End Get
        End Property
    End Class

    Public Class MappedDataField
        Public Property DataFieldIndex As Integer
    End Class

    Public Enum WdRevisionsMarkup
        wdRevisionsMarkupNone = 0
        wdRevisionsMarkupSimple = 1
        wdRevisionsMarkupAll = 2
    End Enum

    Public Enum WdRevisionsView
        wdRevisionsViewFinal = 0
        wdRevisionsViewOriginal = 1
    End Enum

    Public Enum WdMailMergeMainDocType
        wdNotAMergeDocument = -1
        wdFormLetters = 0
    End Enum

    Public Enum WdMappedDataFields
        wdFirstName = 3
        wdSuffix = 6
        wdAddress1 = 10
    End Enum

    Public Enum WdMailMergeActiveRecord
        wdNextRecord = -2
        wdFirstRecord = -4
    End Enum

    Public Enum WdWindowState
        wdWindowStateNormal = 0
        wdWindowStateMaximize = 1
        wdWindowStateMinimize = 2
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
        wdSaveChanges = -1
    End Enum

End Namespace
