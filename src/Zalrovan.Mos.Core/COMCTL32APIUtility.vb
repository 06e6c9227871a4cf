' Shows a Windows task dialog through the comctl32 TaskDialog function and turns the pressed
' button into a TaskDialogResult. Each public Show overload fills in defaults and forwards to a
' fuller one. The calls end at one of two forms: the six-argument form with an owner, or the
' five-argument form without one. Both hand off to ShowInternal with either the owner's window
' handle or IntPtr.Zero. ShowInternal makes the native call, throws when the call does not report
' success, and then maps the button identifier written into pnButton. The class keeps no state, so
' calls are independent of each other.
Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class COMCTL32APIUtility
    ''' <summary>
    ''' Button identifiers that TaskDialog writes into pnButton. They are the standard Win32 dialog
    ''' command IDs: IDOK 1, IDCANCEL 2, IDRETRY 4, IDYES 6, IDNO 7 and IDCLOSE 8. ShowInternal maps
    ''' only these six.
    ''' </summary>
    Private Const TD_OK As Integer = 1
    Private Const TD_CANCEL As Integer = 2
    Private Const TD_RETRY As Integer = 4
    Private Const TD_YES As Integer = 6
    Private Const TD_NO As Integer = 7
    Private Const TD_CLOSE As Integer = 8

    '/******************************************************************************/
    '/***                                                                        ***/
    '/***   Win32API of TaskDialog                                               ***/
    '/***                                                                        ***/
    '/******************************************************************************/
    Declare Unicode Function TaskDialog Lib "comctl32.dll" Alias "TaskDialog" (ByVal hWndParent As IntPtr, _
                            ByVal hInstance As IntPtr, _
                            ByVal pszWindowTitle As String, _
                            ByVal pszMainInstruction As String, _
                            ByVal pszContent As String, _
                            ByVal dwCommonButtons As Integer, _
                            ByVal pszIzon As IntPtr, _
                            ByRef pnButton As Integer) As Integer

    '/******************************************************************************/
    '/***                                                                        ***/
    '/***     TaskDialog Display Function                                        ***/
    '/***                                                                        ***/
    '/***     Function Prototype:                                                ***/
    '/***                                                                        ***/
    '/***         public int TaskDialog(                                         ***/
    '/***             hWndParent,             // parent window handle            ***/
    '/***             hInstance,              // module instance handle          ***/
    '/***             pszWindowTitle,         // window title                    ***/
    '/***             pszMainInstruction,     // main instruction                ***/
    '/***             pszContent,             // content                         ***/
    '/***             dwCommonButtons,        // indicates buttons to be created ***/
    '/***                                        values shown above              ***/
    '/***                                                                        ***/
    '/***             pIcon,                  // icon for the window             ***/
    '/***             pnButton)               // returns which button was pressed*/***                                                                        ***/
    '/***                                                                        ***/
    '/***         function declaration:                                          ***/
    '/***         [DllImport("comctl32.dll")]                                    ***/
    '/***         http://www.pinvoke.net/default.aspx/user32/TaskDialog.html     ***/
    '/******************************************************************************/


    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String) As TaskDialogResult
        ' With no instruction or caption, the dialog gets only the OK button. It passes through
        ' the five-argument owner overload, so the icon still defaults to Question.
        Return Show(owner, text, Nothing, Nothing, TaskDialogButtons.OK)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal instruction As String) _
        As TaskDialogResult
        Return Show(owner, text, instruction, Nothing, TaskDialogButtons.OK, TaskDialogIcon.Question)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal instruction As String, _
                                ByVal caption As String) As TaskDialogResult
        Return Show(owner, text, instruction, caption, TaskDialogButtons.OK, TaskDialogIcon.Question)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal instruction As String, _
                                ByVal caption As String, ByVal buttons As TaskDialogButtons) As TaskDialogResult
        Return Show(owner, text, instruction, caption, buttons, TaskDialogIcon.Question)
    End Function

    Public Shared Function Show(ByVal owner As IWin32Window, ByVal text As String, ByVal instruction As String, _
                                ByVal caption As String, ByVal buttons As TaskDialogButtons, ByVal icon As TaskDialogIcon) _
        As TaskDialogResult
        ' owner must not be Nothing, because its Handle is read here; that handle becomes the
        ' dialog's parent window.
        Return ShowInternal(owner.Handle, text, instruction, caption, buttons, icon)
    End Function

    Public Shared Function Show(ByVal text As String) As TaskDialogResult
        ' The owner-less overloads mirror the owner ones and end at the five-argument form, which
        ' passes IntPtr.Zero so the dialog has no parent window.
        Return Show(text, Nothing, Nothing, TaskDialogButtons.OK)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal instruction As String) As TaskDialogResult
        Return Show(text, instruction, Nothing, TaskDialogButtons.OK, TaskDialogIcon.Question)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal instruction As String, ByVal caption As String) _
        As TaskDialogResult
        Return Show(text, instruction, caption, TaskDialogButtons.OK, TaskDialogIcon.Question)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal instruction As String, ByVal caption As String, _
                                ByVal buttons As TaskDialogButtons) As TaskDialogResult
        Return Show(text, instruction, caption, buttons, TaskDialogIcon.Question)
    End Function

    Public Shared Function Show(ByVal text As String, ByVal instruction As String, ByVal caption As String, _
                                ByVal buttons As TaskDialogButtons, ByVal icon As TaskDialogIcon) As TaskDialogResult
        Return ShowInternal(IntPtr.Zero, text, instruction, caption, buttons, icon)
    End Function

    Private Shared Function ShowInternal(ByVal owner As IntPtr, ByVal text As String, ByVal instruction As String, _
                                         ByVal caption As String, ByVal buttons As TaskDialogButtons, _
                                         ByVal icon As TaskDialogIcon) As TaskDialogResult
        ' Receives the identifier of the pressed button from the native call. It stays 0 if the
        ' call never sets it, and 0 maps to None below.
        Dim pnButton As Integer
        ' The native call runs inside an EnableThemingInScope scope. That scope is disposed as
        ' soon as the call returns, before the button is interpreted.
        Using New EnableThemingInScope(True)
            ' The native argument order is title, main instruction, content, so caption becomes
            ' the window title and text the body. The icon enum value is passed as a pointer-sized
            ' integer, which TaskDialog reads as a resource identifier rather than a handle.
            ' hInstance is zero.
            Dim lResult As Integer = TaskDialog(owner, IntPtr.Zero, caption, instruction, text, CType(buttons, Integer), _
                                 New System.IntPtr(CType(icon, Integer)), pnButton)
            ' TaskDialog returns an HRESULT, where 0 is S_OK. Any other value is raised as
            ' InvalidOperationException with the numeric code appended to the message; for
            ' example, E_INVALIDARG appends -2147024809.
            If lResult <> 0 Then
                Throw New InvalidOperationException("Something weird has happened." & lResult.ToString)
            End If
        End Using

        ' Any identifier other than the six known ones, including an untouched 0, yields
        ' TaskDialogResult.None.
        Select Case pnButton
            Case TD_OK
                Return TaskDialogResult.OK
            Case TD_CANCEL
                Return TaskDialogResult.Cancel
            Case TD_RETRY
                Return TaskDialogResult.Retry
            Case TD_YES
                Return TaskDialogResult.Yes
            Case TD_NO
                Return TaskDialogResult.No
            Case TD_CLOSE
                Return TaskDialogResult.Close
            Case Else
                Return TaskDialogResult.None
        End Select
    End Function
End Class
