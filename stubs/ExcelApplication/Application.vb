' Stand-in for Microsoft Excel (Excel.Application), which can't be had here. The program drives
' Excel late-bound: CreateObject("Excel.Application") finds this class by its ProgId. It opens,
' saves, closes and quits real workbook files and keeps the window state the program sets and
' reads; it shows no window.
Imports System.Runtime.InteropServices

Namespace ExcelApplication

    ''' <summary>
    ''' The Excel application: its workbooks and window state.
    ''' </summary>
    <ComVisible(True), ProgId("Excel.Application")>
    Public Class Application

        ''' <summary>XlWindowState.xlNormal</summary>
        Public Const xlNormal As Integer = -4143

        Public Sub New()
            Workbooks = New Workbooks()
        End Sub

        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public Property WindowState As Integer = xlNormal
        Public Property Top As Double
        Public Property Left As Double
        Public Property Width As Double = 800
        Public Property Height As Double = 600
        ''' <summary>No native window exists here.</summary>
        Public ReadOnly Property Hwnd As Integer = 0
        Public ReadOnly Property Workbooks As Workbooks

        ''' <summary>The workbook opened last, or Nothing.</summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.LastOrDefault()
            End Get
        End Property

        ''' <summary>Closes every workbook without saving and ends the application.</summary>
        Public Sub Quit()
            Workbooks.Close()
            Visible = False
        End Sub

    End Class

    ''' <summary>
    ''' The open workbooks (1-based, as in Excel).
    ''' </summary>
    Public Class Workbooks
        Inherits List(Of Workbook)

        ''' <summary>Opens a file that exists; Excel fails the same way for a missing one.</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Dim file As New FileInfo(Filename)
            If Not file.Exists Then
                Throw New COMException("Sorry, we couldn't find " & file.FullName)
            End If
            Dim workbook As New Workbook(Me, file.FullName)
            Add(workbook)
            Return workbook
        End Function

        ''' <summary>Closes every workbook without saving.</summary>
        Public Sub Close()
            Clear()
        End Sub

    End Class

    ''' <summary>
    ''' An open workbook. The file on disk is the workbook: saving in place keeps it, saving
    ''' under another name copies it.
    ''' </summary>
    Public Class Workbook

        Private ReadOnly _workbooks As Workbooks

        Friend Sub New(workbooks As Workbooks, fullName As String)
            _workbooks = workbooks
            Me.FullName = fullName
        End Sub

        Public Property FullName As String

        ''' <summary>Saves in place: the file on disk already holds the workbook.</summary>
        Public Sub Save()
        End Sub

        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = Nothing)
            Dim target As String = Path.GetFullPath(Filename)
            If Not String.Equals(target, FullName, StringComparison.OrdinalIgnoreCase) Then
                File.Copy(FullName, target, True)
                FullName = target
            End If
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then
                Save()
            End If
            _workbooks.Remove(Me)
        End Sub

        Public Sub Activate()
        End Sub

    End Class

End Namespace
