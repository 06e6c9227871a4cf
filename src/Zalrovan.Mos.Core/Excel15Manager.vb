Option Strict Off
Imports System.IO

''' <summary>
''' Excel 2013 (2016) を操作するクラス。Excel は遅延バインディングで操作します。
''' </summary>
''' <remarks></remarks>
Public Class Excel15Manager
    Inherits AbstractOfficeManager

    ''' <summary>
    ''' Excel's XlWindowState values as used by Application.WindowState. Both the property and
    ''' ExcelStatus store these raw values.
    ''' </summary>
    Private Const xlNormal As Integer = -4143
    Private Const xlMaximized As Integer = -4137
    Private Const xlMinimized As Integer = -4140

    ''' <summary>
    ''' 唯一のインスタンスです。
    ''' </summary>
    Public Shared ReadOnly Property Instance As New Excel15Manager()

    ''' <summary>
    ''' Late-bound Excel.Application object. It is Nothing before CreateApplication and after
    ''' QuitInner. Apart from HWnd and QuitInner, members dereference it without a check, so Excel
    ''' must already be started.
    ''' </summary>
    Private _application As Object
    Private _targetFile As FileInfo
    ''' <summary>
    ''' Size seen at the last IsNeedReTile call. It starts at 0, so the first call reports a change
    ''' unless the window is 0×0.
    ''' </summary>
    Private _lastWidth As Integer
    Private _lastHeight As Integer

    Protected Overrides ReadOnly Property ApplicationProgID As String
        Get
            Return "Excel.Application.15"
        End Get
    End Property

    Protected Overrides ReadOnly Property Application2016ProgID As String
        Get
            Return "Excel.Application.16"
        End Get
    End Property

    Protected Overrides ReadOnly Property ApplicationKeyName As String
        Get
            Return "Excel"
        End Get
    End Property

    Public Overrides ReadOnly Property ApplicationType As ApplicationType
        Get
            Return ApplicationType.Excel2013
        End Get
    End Property

    ''' <summary>
    ''' Excel reports positions and sizes as Double. CInt rounds to the nearest integer with halves
    ''' to even, so 10.5 becomes 10 and 11.5 becomes 12.
    ''' </summary>
    Public Overrides Property Top As Integer
        Get
            Return CInt(_application.Top)
        End Get
        Set(value As Integer)
            _application.Top = value
        End Set
    End Property

    Public Overrides Property Left As Integer
        Get
            Return CInt(_application.Left)
        End Get
        Set(value As Integer)
            _application.Left = value
        End Set
    End Property

    Public Overrides Property Width As Integer
        Get
            Return CInt(_application.Width)
        End Get
        Set(value As Integer)
            _application.Width = value
        End Set
    End Property

    Public Overrides Property Height As Integer
        Get
            Return CInt(_application.Height)
        End Get
        Set(value As Integer)
            _application.Height = value
        End Set
    End Property

    Public Overrides Property WindowState As FormWindowState
        Get
            ' Any value other than maximized or minimized, including xlNormal, reads as Normal.
            Select Case CInt(_application.WindowState)
                Case xlMaximized
                    Return FormWindowState.Maximized
                Case xlMinimized
                    Return FormWindowState.Minimized
                Case Else
                    Return FormWindowState.Normal
            End Select
        End Get
        Set(value As FormWindowState)
            ' Normal, and any other value, is written as xlNormal.
            Select Case value
                Case FormWindowState.Maximized
                    _application.WindowState = xlMaximized
                Case FormWindowState.Minimized
                    _application.WindowState = xlMinimized
                Case Else
                    _application.WindowState = xlNormal
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Excel のウィンドウハンドルです。起動前は 0 です。
    ''' </summary>
    Public Overrides ReadOnly Property HWnd As Integer
        Get
            ' The only property that works before Excel is started, returning 0 instead of
            ' throwing.
            If _application Is Nothing Then
                Return 0
            End If
            Return CInt(_application.Hwnd)
        End Get
    End Property

    Public Overrides ReadOnly Property TargetFile As FileInfo
        Get
            Return _targetFile
        End Get
    End Property

    ''' <summary>
    ''' 保存されたブックのファイルがあるとき検証できます。
    ''' </summary>
    Public Overrides ReadOnly Property CanVerify As Boolean
        Get
            ' Needs both a remembered path and the file on disk. After OpenWithOutFileInner the
            ' path is Nothing, so this stays False until SaveInner records one.
            Return _targetFile IsNot Nothing AndAlso File.Exists(_targetFile.FullName)
        End Get
    End Property

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Drops the reference without quitting Excel, and the disposing flag is ignored.
        _application = Nothing
    End Sub

    Protected Overrides Sub ChangeVisible(isVisible As Boolean)
        _application.Visible = isVisible
    End Sub

    Public Overrides Sub Close(fileName As String)
        ' The argument is resolved against the current directory before the case-insensitive
        ' comparison. For example, "a.xlsx" matches "C:\Work\A.XLSX" when run from C:\Work.
        Dim fullName As String = Path.GetFullPath(fileName)
        ' The workbooks are copied into a list first, so closing a workbook does not change the
        ' collection being enumerated. Close(False) discards unsaved changes.
        For Each workbook As Object In New List(Of Object)(CType(_application.Workbooks, IEnumerable).Cast(Of Object)())
            If String.Equals(CStr(workbook.FullName), fullName, StringComparison.OrdinalIgnoreCase) Then
                workbook.Close(False)
            End If
        Next
    End Sub

    Public Overrides Sub CloseAll()
        _application.Workbooks.Close()
    End Sub

    Private Sub CreateApplication()
        If _application Is Nothing Then
            ' Reuses a running instance. It is created through the version-independent
            ' "Excel.Application" ProgID, not the versioned IDs above.
            _application = CreateObject("Excel.Application")
        End If
    End Sub

    Protected Overrides Sub OpenInner(fileName As String)
        CreateApplication()
        ' _targetFile is updated only after Open succeeds, so a failed open keeps the previous
        ' file.
        _application.Workbooks.Open(fileName)
        _targetFile = New FileInfo(fileName)
    End Sub

    Protected Overrides Sub OpenWithOutFileInner()
        CreateApplication()
        _targetFile = Nothing
    End Sub

    Protected Overrides Sub SaveInner(fileName As String)
        ' Saves only the active workbook under the new name, then remembers that name as the
        ' target.
        _application.ActiveWorkbook.SaveAs(fileName)
        _targetFile = New FileInfo(fileName)
    End Sub

    Protected Overrides Function SaveWithOutFileInner() As List(Of FileInfo)
        Dim files As New List(Of FileInfo)
        ' Saves every open workbook in place and returns each one's FullName as reported by Excel
        ' after saving.
        For Each workbook As Object In CType(_application.Workbooks, IEnumerable)
            workbook.Save()
            files.Add(New FileInfo(CStr(workbook.FullName)))
        Next
        Return files
    End Function

    ''' <summary>
    ''' Excel のダイアログ (bosa_sdm_XL9) が開いているか
    ''' </summary>
    Public Overrides Function HasModalWindow() As Boolean
        Return HasNonModalWindow("bosa_sdm_XL9", New List(Of String))
    End Function

    Protected Overrides Sub QuitInner(Optional withoutSave As Boolean = False)
        If _application Is Nothing Then
            Return
        End If
        ' Unless withoutSave is set, every workbook is saved first. DisplayAlerts is then turned
        ' off, so Quit does not stop at a save prompt. Clearing the field makes the next open
        ' start a new Excel.
        If Not withoutSave Then
            For Each workbook As Object In CType(_application.Workbooks, IEnumerable)
                workbook.Save()
            Next
        End If
        _application.DisplayAlerts = False
        _application.Quit()
        _application = Nothing
    End Sub

    ''' <summary>
    ''' 前回の確認からウィンドウの大きさが変わったとき True を返します。
    ''' </summary>
    Public Overrides Function IsNeedReTile() As Boolean
        ' The change is computed before the stored size is updated. Example: stored 0×0 and window
        ' 800×600 gives True, and a second call at 800×600 gives False. Each Width and Height read
        ' is a separate COM call.
        Dim changed As Boolean = (_lastWidth <> Width OrElse _lastHeight <> Height)
        _lastWidth = Width
        _lastHeight = Height
        Return changed
    End Function

    Protected Overrides Function NewCurrentStatus(isMark As Boolean) As AbstractStatus
        ' isMark is ignored. Only the raw Excel window state is captured, without mapping it to
        ' FormWindowState.
        Return New ExcelStatus With {.WindowState = CInt(_application.WindowState)}
    End Function

    Protected Overrides Sub SetStatus(status As AbstractStatus)
        ' The cast throws InvalidCastException if a status made by another manager is passed in.
        _application.WindowState = CType(status, ExcelStatus).WindowState
    End Sub

    Protected Overrides Function NewDefaultStatus() As AbstractStatus
        Return New ExcelStatus With {.WindowState = xlNormal}
    End Function

    Protected Overrides Function IsAssociatedExtension(extension As String) As Boolean
        ' Trimming and lower-casing lets ".XLSX " and "xlsx" both match "xlsx".
        Select Case extension.Trim().TrimStart("."c).ToLowerInvariant()
            Case "xlsx", "xlsm", "xls", "xltx", "xltm"
                Return True
        End Select
        Return False
    End Function

    Public Overrides Sub BringToFront()
        Activate()
    End Sub

    Public Overrides Sub Activate()
        ' With no workbook open, nothing is activated, and BringToFront does nothing either.
        If _application.ActiveWorkbook IsNot Nothing Then
            _application.ActiveWorkbook.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Excel の状態 (ウィンドウの状態) です。
    ''' </summary>
    Public Class ExcelStatus
        Inherits AbstractStatus

        ''' <summary>
        ''' Raw XlWindowState value, written back unchanged by SetStatus.
        ''' </summary>
        Public WindowState As Integer
    End Class

End Class
