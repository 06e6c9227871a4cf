Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop

''' <summary>
''' Word 2013 (2016) を操作するクラス
''' </summary>
''' <remarks></remarks>
Public Class Word15Manager
    Inherits AbstractOfficeManager

    ''' <summary>バージョンのフォルダ名 (2013)</summary>
    Public Const EXTENSION_15 As String = "15"
    ''' <summary>バージョンのフォルダ名 (2016)</summary>
    Public Const EXTENSION_16 As String = "16"

    ''' <summary>
    ''' 唯一のインスタンスです。
    ''' </summary>
    Public Shared ReadOnly Property Instance As New Word15Manager()

    ''' <summary>
    ''' Nothing until the first open creates Word through CreateApplication, and set back to Nothing
    ''' by Dispose and QuitInner. Most members below dereference it without a check, so they need an
    ''' open; only HWnd and QuitInner test for Nothing.
    ''' </summary>
    Private _application As Word.Application
    ''' <summary>
    ''' Set to the given path by OpenInner and SaveInner and cleared by OpenWithOutFileInner, so a
    ''' new blank document has no target until it is saved under a name.
    ''' </summary>
    Private _targetFile As FileInfo
    ''' <summary>
    ''' The size seen at the previous IsNeedReTile call. Both start at 0, so the first call returns
    ''' True for any real window size.
    ''' </summary>
    Private _lastWidth As Integer
    Private _lastHeight As Integer

    ''' <summary>
    ''' Word アプリケーションです。最初の Open で作成されます。
    ''' </summary>
    Public ReadOnly Property Application As Word.Application
        Get
            Return _application
        End Get
    End Property

    ''' <summary>
    ''' 採点時 (保存時) の Word の状態です。
    ''' </summary>
    Public Shadows ReadOnly Property LastStatus As WordStatus
        Get
            ' The CType succeeds because NewCurrentStatus and NewDefaultStatus here only build
            ' WordStatus objects; a base status of any other type would make the cast throw.
            Return CType(MyBase.LastStatus, WordStatus)
        End Get
    End Property

    ''' <summary>
    ''' The version-specific ProgIDs end in 15 and 16, matching the EXTENSION_15 and EXTENSION_16
    ''' folder names above.
    ''' </summary>
    Protected Overrides ReadOnly Property ApplicationProgID As String
        Get
            Return "Word.Application.15"
        End Get
    End Property

    Protected Overrides ReadOnly Property Application2016ProgID As String
        Get
            Return "Word.Application.16"
        End Get
    End Property

    Protected Overrides ReadOnly Property ApplicationKeyName As String
        Get
            Return "Word"
        End Get
    End Property

    Public Overrides ReadOnly Property ApplicationType As ApplicationType
        Get
            Return ApplicationType.Word2013
        End Get
    End Property

    ''' <summary>
    ''' Top, Left, Width and Height read and write Word's application window directly, in Word's own
    ''' units, and throw while no application has been created.
    ''' </summary>
    Public Overrides Property Top As Integer
        Get
            Return _application.Top
        End Get
        Set(value As Integer)
            _application.Top = value
        End Set
    End Property

    Public Overrides Property Left As Integer
        Get
            Return _application.Left
        End Get
        Set(value As Integer)
            _application.Left = value
        End Set
    End Property

    Public Overrides Property Width As Integer
        Get
            Return _application.Width
        End Get
        Set(value As Integer)
            _application.Width = value
        End Set
    End Property

    Public Overrides Property Height As Integer
        Get
            Return _application.Height
        End Get
        Set(value As Integer)
            _application.Height = value
        End Set
    End Property

    Public Overrides Property WindowState As FormWindowState
        Get
            ' Only maximized and minimized map across; any other Word state reads as Normal, and
            ' any other form state is written as wdWindowStateNormal.
            Select Case _application.WindowState
                Case Word.WdWindowState.wdWindowStateMaximize
                    Return FormWindowState.Maximized
                Case Word.WdWindowState.wdWindowStateMinimize
                    Return FormWindowState.Minimized
                Case Else
                    Return FormWindowState.Normal
            End Select
        End Get
        Set(value As FormWindowState)
            Select Case value
                Case FormWindowState.Maximized
                    _application.WindowState = Word.WdWindowState.wdWindowStateMaximize
                Case FormWindowState.Minimized
                    _application.WindowState = Word.WdWindowState.wdWindowStateMinimize
                Case Else
                    _application.WindowState = Word.WdWindowState.wdWindowStateNormal
            End Select
        End Set
    End Property

    ''' <summary>
    ''' アクティブな文書のウィンドウハンドルです。文書がないときは 0 です。
    ''' </summary>
    Public Overrides ReadOnly Property HWnd As Integer
        Get
            ' ActiveWindow is read only when a document is open, so with no application or no
            ' documents the handle is reported as 0 instead.
            If _application Is Nothing OrElse _application.Documents.Count = 0 Then
                Return 0
            End If
            Return _application.ActiveWindow.Hwnd
        End Get
    End Property

    Public Overrides ReadOnly Property TargetFile As FileInfo
        Get
            Return _targetFile
        End Get
    End Property

    ''' <summary>
    ''' 保存された文書のファイルがあるとき検証できます。
    ''' </summary>
    Public Overrides ReadOnly Property CanVerify As Boolean
        Get
            ' False for a blank document until it is saved, and false when the saved file has been
            ' removed from disk since.
            Return _targetFile IsNot Nothing AndAlso File.Exists(_targetFile.FullName)
        End Get
    End Property

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Only the reference is dropped here; Word itself is quit only through QuitInner.
        _application = Nothing
    End Sub

    Protected Overrides Sub ChangeVisible(isVisible As Boolean)
        _application.Visible = isVisible
    End Sub

    Public Overrides Sub Close(fileName As String)
        ' GetFullPath resolves a relative name against the current directory before the
        ' case-insensitive match, so "a.docx" and "C:\Work\A.DOCX" can close the same document;
        ' every match is closed without saving.
        Dim fullName As String = Path.GetFullPath(fileName)
        ' The documents are copied to a list first, so closing one does not alter the collection
        ' being walked.
        For Each document As Word.Document In _application.Documents.ToList()
            If String.Equals(document.FullName, fullName, StringComparison.OrdinalIgnoreCase) Then
                document.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
            End If
        Next
    End Sub

    Public Overrides Sub CloseAll()
        For Each document As Word.Document In _application.Documents.ToList()
            document.Close(Word.WdSaveOptions.wdDoNotSaveChanges)
        Next
    End Sub

    Private Sub CreateApplication()
        If _application Is Nothing Then
            ' Each open after the first reuses this one Word instance. It is created through the
            ' version-independent "Word.Application" ProgID, not ApplicationProgID.
            _application = CType(CreateObject("Word.Application"), Word.Application)
        End If
    End Sub

    Protected Overrides Sub OpenInner(fileName As String)
        CreateApplication()
        _application.Documents.Open(fileName)
        ' Recorded only after Documents.Open returns, so a failed open leaves the previous target
        ' in place.
        _targetFile = New FileInfo(fileName)
    End Sub

    Protected Overrides Sub OpenWithOutFileInner()
        CreateApplication()
        _application.Documents.Add()
        _targetFile = Nothing
    End Sub

    Protected Overrides Sub SaveInner(fileName As String)
        ' Only the active document is saved, and the target then follows it to the new file name.
        _application.ActiveDocument.SaveAs2(fileName)
        _targetFile = New FileInfo(fileName)
    End Sub

    Protected Overrides Function SaveWithOutFileInner() As List(Of FileInfo)
        Dim files As New List(Of FileInfo)
        For Each document As Word.Document In _application.Documents
            ' A document with an empty Path has never been saved to a file, so it is skipped; only
            ' documents already on disk are saved and returned.
            If Not String.IsNullOrEmpty(document.Path) Then
                document.Save()
                files.Add(New FileInfo(document.FullName))
            End If
        Next
        Return files
    End Function

    ''' <summary>
    ''' Word のダイアログ (bosa_sdm_msword) が開いているか
    ''' </summary>
    Public Overrides Function HasModalWindow() As Boolean
        Return HasNonModalWindow("bosa_sdm_msword", New List(Of String))
    End Function

    Protected Overrides Sub QuitInner(Optional withoutSave As Boolean = False)
        If _application Is Nothing Then
            Return
        End If
        ' The default saves changes on quit; clearing the field afterwards makes the next open
        ' start a new Word instance.
        _application.Quit(If(withoutSave, Word.WdSaveOptions.wdDoNotSaveChanges, Word.WdSaveOptions.wdSaveChanges))
        _application = Nothing
    End Sub

    ''' <summary>
    ''' 前回の確認からウィンドウの大きさが変わったとき True を返します。
    ''' </summary>
    Public Overrides Function IsNeedReTile() As Boolean
        ' For example, with 800 by 600 stored and the window now 1024 by 600, this returns True
        ' and stores 1024 by 600; a second call at that size returns False.
        Dim changed As Boolean = (_lastWidth <> Width OrElse _lastHeight <> Height)
        _lastWidth = Width
        _lastHeight = Height
        Return changed
    End Function

    ''' <summary>
    ''' Reads the active window's view and the active document, so a document must be open. The
    ''' revision filter values are cast by number into the Validation enums.
    ''' </summary>
    Protected Overrides Function NewCurrentStatus(isMark As Boolean) As AbstractStatus
        Dim view As Word.View = _application.ActiveWindow.View
        Dim document As Word.Document = _application.ActiveDocument
        Dim status As New WordStatus With {
            .ZoomPercentage = view.Zoom.Percentage,
            .HasRuler = _application.ActiveWindow.DisplayRulers,
            .ShowComments = view.ShowComments,
            .RevisionsFilterMarkup = CType(view.RevisionsFilter.Markup, Validation.RevisionsMarkupOption),
            .RevisionsFilterView = CType(view.RevisionsFilter.View, Validation.RevisionsViewOption),
            .RevisionsBalloonSide = view.RevisionsBalloonSide,
            .RevisionsBalloonShowConnectingLines = view.RevisionsBalloonShowConnectingLines,
            .MoveToTextMark = _application.Options.MoveToTextMark,
            .RevisedPropertiesMark = _application.Options.RevisedPropertiesMark,
            .RevisedPropertiesColor = _application.Options.RevisedPropertiesColor,
            .SubdocumentsExpanded = document.Subdocuments.Expanded,
            .Final = document.Final}
        ' Track revisions and macro names are read only for marking. If the macro read fails, the
        ' error is logged and MacroNames keeps the empty list from its initializer.
        If isMark Then
            ' 採点時のみ: 変更履歴の記録 (5_01)
            status.WordEx5_01Result = document.TrackRevisions
            ' 採点時のみ: Normal テンプレートのマクロ (5_33)。読めないときは空のまま
            Try
                status.MacroNames = GetMacroNames()
            Catch ex As Exception
                LogUtility.WriteException(ex, TraceEventType.Error, "Normal テンプレートのマクロ取得")
            End Try
        End If
        Return status
    End Function

    ''' <summary>
    ''' Normal テンプレートの VBA プロジェクトにあるプロシージャ (Sub、Function) の名前を返します。
    ''' VBA プロジェクト オブジェクト モデルへのアクセスの信頼 (AccessVBOM) が必要です。
    ''' </summary>
    Private Function GetMacroNames() As List(Of String)
        Dim names As New List(Of String)
        ' Components and their code modules are used late bound as Object. Reading VBProject
        ' throws when access to the VBA project is not trusted; NewCurrentStatus catches that.
        For Each component As Object In _application.NormalTemplate.VBProject.VBComponents
            Dim codeModule As Object = component.CodeModule
            ' Empty modules are skipped; otherwise Lines(1, CountOfLines) returns the module's
            ' whole text at once.
            If codeModule.CountOfLines > 0 Then
                ' Multiline makes ^ match at each line start and IgnoreCase accepts "sub". For
                ' example, "Private Static Sub Foo()" gives Foo and "  Function Bar(x)" gives Bar,
                ' while "End Sub", "' Sub X" and "Property Get Y" do not match.
                For Each procedure As Match In Regex.Matches(CStr(codeModule.Lines(1, codeModule.CountOfLines)), "^[ \t]*(?:(?:Public|Private|Friend)[ \t]+)?(?:Static[ \t]+)?(?:Sub|Function)[ \t]+(\w+)", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    names.Add(procedure.Groups(1).Value)
                Next
            End If
        Next
        Return names
    End Function

    ''' <summary>
    ''' 表示の設定 (ズーム、ルーラー、コメント、変更履歴の表示) を Word に設定します。
    ''' </summary>
    Protected Overrides Sub SetStatus(status As AbstractStatus)
        ' Only zoom, ruler, comments and the two revision filters are applied; the other
        ' WordStatus fields are read for marking but never set back into Word.
        Dim wordStatus As WordStatus = CType(status, WordStatus)
        Dim view As Word.View = _application.ActiveWindow.View
        view.Zoom.Percentage = wordStatus.ZoomPercentage
        _application.ActiveWindow.DisplayRulers = wordStatus.HasRuler
        view.ShowComments = wordStatus.ShowComments
        ' These casts keep the setting because the Validation enums use the same numbers as
        ' WdRevisionsMarkup and WdRevisionsView.
        view.RevisionsFilter.Markup = CType(wordStatus.RevisionsFilterMarkup, Word.WdRevisionsMarkup)
        view.RevisionsFilter.View = CType(wordStatus.RevisionsFilterView, Word.WdRevisionsView)
    End Sub

    Protected Overrides Function NewDefaultStatus() As AbstractStatus
        ' Defaults: 100% zoom, ruler shown, comments shown, all markup, final view.
        Return New WordStatus With {
            .ZoomPercentage = 100,
            .HasRuler = True,
            .ShowComments = True,
            .RevisionsFilterMarkup = Validation.RevisionsMarkupOption.AllMarkup,
            .RevisionsFilterView = Validation.RevisionsViewOption.FinalView}
    End Function

    Protected Overrides Function IsAssociatedExtension(extension As String) As Boolean
        ' The extension is trimmed, stripped of leading dots and lowercased, so " .DOCX " becomes
        ' "docx" and returns True, while ".txt" and an empty string return False.
        Select Case extension.Trim().TrimStart("."c).ToLowerInvariant()
            Case "docx", "docm", "doc", "dotx", "dotm"
                Return True
        End Select
        Return False
    End Function

    Public Overrides Sub BringToFront()
        ' Bringing to front is the same as activating Word.
        Activate()
    End Sub

    Public Overrides Sub Activate()
        _application.Activate()
    End Sub

    ''' <summary>
    ''' Word の状態です。採点で参照されます。
    ''' </summary>
    Public Class WordStatus
        Inherits AbstractStatus

        Public ZoomPercentage As Integer
        Public HasRuler As Boolean
        ''' <summary>
        ''' Starts as an empty list, so it is never Nothing when marking is off or the macro read
        ''' fails.
        ''' </summary>
        Public MacroNames As New List(Of String)
        Public MoveToTextMark As Integer
        Public RevisedPropertiesMark As Integer
        Public RevisedPropertiesColor As Integer
        Public RevisionsBalloonShowConnectingLines As Boolean
        ''' <summary>吹き出しの位置 (0 = 左余白)</summary>
        Public RevisionsBalloonSide As Integer
        Public ShowComments As Boolean
        Public SubdocumentsExpanded As Boolean
        Public Final As Boolean
        Public RevisionsFilterMarkup As Validation.RevisionsMarkupOption
        Public RevisionsFilterView As Validation.RevisionsViewOption
        Public WordEx4_13Result As Boolean
        Public WordEx5_01Result As Boolean
        Public WordEx6_16Result As Boolean
    End Class

End Class

Namespace Global.Zalrovan.Mos.Validation

    ''' <summary>
    ''' 変更履歴の表示 (Word の WdRevisionsMarkup と同じ値)
    ''' </summary>
    Public Enum RevisionsMarkupOption
        ''' <summary>
        ''' The numbers must stay equal to WdRevisionsMarkup, because the status is cast between the
        ''' two enums by value.
        ''' </summary>
        NoMarkup = 0
        SimpleMarkup = 1
        AllMarkup = 2
    End Enum

    ''' <summary>
    ''' 変更履歴の表示対象 (Word の WdRevisionsView と同じ値)
    ''' </summary>
    Public Enum RevisionsViewOption
        ''' <summary>
        ''' The numbers must stay equal to WdRevisionsView for the same reason.
        ''' </summary>
        FinalView = 0
        OriginalView = 1
    End Enum

End Namespace
