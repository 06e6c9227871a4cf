' Provides the shared base for Word startup workers: typed access to the Word manager, the active
' window's revision display settings, a keystroke sequence that returns the ribbon to Home, and a
' way to run a blocking interop call that opens a dialog. A subclass overrides
' InteropDioalogMethod with the blocking call and then calls StartInteropDioalogCloseThread. That
' method first starts a watcher thread running CheckAndCloseDialog, then makes the blocking call
' on the caller's thread, and aborts the watcher in Finally if it is still running. The watcher
' polls for a window with the given caption and dismisses it. dialogHandles, guarded by
' lockObject, records the handles claimed by this instance's watchers so that two watchers never
' act on the same window at once.
Imports Microsoft.Office.Interop
Imports System.Threading
Imports System.Windows.Forms
Imports Zalrovan.Mos.Core

''' <summary>
''' Word用StartupWorker抽象クラス
''' </summary>
''' <remarks></remarks>
Public MustInherit Class AbstractWordStartupWorker
    Inherits AbstractStartupWorker

#Region "フィールド"
    ' 排他用オブジェクト
    Private lockObject As New Object()

    ' Dialogハンドル保持
    Private ReadOnly dialogHandles As New List(Of IntPtr)

    ''' <summary>
    ''' CloseDialogTypes用Enum
    ''' </summary>
    ''' <remarks></remarks>
    Protected Enum CloseDialogTypes
        ''' <summary>
        ''' ダイアログにクローズメッセージ送信
        ''' </summary>
        ''' <remarks></remarks>
        Close = 1
        ''' <summary>
        ''' ダイアログにEnterキー送信
        ''' </summary>
        ''' <remarks></remarks>
        SendEnter = 2
    End Enum

    ''' <summary>
    ''' CheckAndCloseDialog用パラメータクラス
    ''' </summary>
    ''' <remarks></remarks>
    Private Class CheckAndCloseDialogParameter
        ''' <summary>
        ''' Window title that FindWindow must match exactly in the watcher thread.
        ''' </summary>
        Public ReadOnly Caption As String
        ''' <summary>
        ''' Chooses whether the watcher presses Enter on the found dialog or sends it WM_CLOSE.
        ''' </summary>
        Public ReadOnly CloseDialogType As CloseDialogTypes

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="caption"></param>
        ''' <param name="closeDialogType"></param>
        ''' <remarks></remarks>
        Public Sub New(caption As String, closeDialogType As CloseDialogTypes)
            Me.Caption = caption
            Me.CloseDialogType = closeDialogType
        End Sub
    End Class
#End Region

#Region "プロパティ"
    ' Word用Manager取得
    Public ReadOnly Property Word15Manager() As Zalrovan.Mos.Core.Word15Manager
        Get
            ' Assumes the OfficeManager set up by the base class is a Word15Manager; any other
            ' manager type makes this cast throw InvalidCastException.
            Return DirectCast(Me.OfficeManager, Zalrovan.Mos.Core.Word15Manager)
        End Get
    End Property

    ''' <summary>
    ''' リビジョン・マークアップ表示形式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Property RevisionsMarkup() As Word.WdRevisionsMarkup
        Get
            ' Nothing is cached: each get and set goes to whichever Word window is active at that
            ' moment, so code that saves and later restores these values depends on the same
            ' window still being active.
            Return Me.Word15Manager.Application.ActiveWindow.View.RevisionsFilter.Markup
        End Get
        Set(value As Word.WdRevisionsMarkup)
            Me.Word15Manager.Application.ActiveWindow.View.RevisionsFilter.Markup = value
        End Set
    End Property

    ''' <summary>
    ''' リビジョン・ビュー形式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Property RevisionsView() As Word.WdRevisionsView
        Get
            ' Like RevisionsMarkup, this reads and writes the live filter of the current active
            ' window.
            Return Me.Word15Manager.Application.ActiveWindow.View.RevisionsFilter.View
        End Get
        Set(value As Word.WdRevisionsView)
            Me.Word15Manager.Application.ActiveWindow.View.RevisionsFilter.View = value
        End Set
    End Property
#End Region

#Region "リボン関連処理"

    ' ホームタブまで戻す
    Protected Sub BackToHomeTab()
        ' SendKeys.Send only queues keystrokes, so DoEvents runs between them to let each one be
        ' processed in order. Alt shows the ribbon key tips, H selects the Home tab, and the
        ' second Alt hides the key tips again.
        System.Windows.Forms.Application.DoEvents()
        SendKeys.Send("%")
        System.Windows.Forms.Application.DoEvents()
        SendKeys.Send("h")
        System.Windows.Forms.Application.DoEvents()
        SendKeys.Send("%")
        System.Windows.Forms.Application.DoEvents()
    End Sub

#End Region

#Region "Interop同期ダイアログ対応"

    ''' <summary>
    ''' ダイアログ終了監視スレッド開始
    ''' </summary>
    ''' <param name="caption">ダイアログキャプション</param>
    ''' <param name="closeDialogType">ダイアログ終了時処理タイプ</param>
    ''' <remarks></remarks>
    Protected Sub StartInteropDioalogCloseThread(caption As String, closeDialogType As CloseDialogTypes)
        Try
            ' The watcher must be running before the blocking call below starts, because that call
            ' does not return while its dialog is open.
            Dim workThread As New Thread(AddressOf CheckAndCloseDialog)
            Dim param As New CheckAndCloseDialogParameter(caption, closeDialogType)
            ' The parameter object travels through the thread's Object argument and is cast back
            ' inside CheckAndCloseDialog.
            workThread.Start(param)

            ' Blocks this thread until the dialog it opens has been dismissed, normally by the
            ' watcher.
            Try
                'Interop同期ダイアログ表示
                Me.InteropDioalogMethod()
            Finally
                'ダイアログが終了していたらWorkThreadを停止
                If workThread.IsAlive Then
                    ' After dismissing a dialog the watcher keeps polling until its time budget
                    ' runs out, so it is usually still alive here. Abort raises
                    ' ThreadAbortException inside it, and CheckAndCloseDialog catches that.
                    workThread.Abort()
                    LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod(), "CheckAndCloseDialog Aborted", TraceEventType.Information)
                End If
            End Try
        Catch ex As Exception
            ' Exceptions from the blocking call or from thread handling are logged and then
            ' swallowed, so the caller continues with its next step.
            LogUtility.WriteException(ex, TraceEventType.Error, "Interop同期ダイアログを終了時例外")
        End Try

    End Sub

    ''' <summary>
    ''' Interop同期ダイアログの表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub InteropDioalogMethod()
    End Sub

    ''' <summary>
    ''' Interop同期ダイアログを閉じるメソッド
    ''' </summary>
    ''' <param name="parameterObject">パラメータ</param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub CheckAndCloseDialog(parameterObject As Object)

        'パラメータ取得
        Dim param As CheckAndCloseDialogParameter = DirectCast(parameterObject, CheckAndCloseDialogParameter)

        ' Counts elapsed milliseconds and goes up by 100 on each poll.
        Dim counter As Int32 = 0

        ' Word自体のハンドルを確保
        Dim wordAppHandle As IntPtr = New IntPtr(Me.OfficeManager.HWnd)

        Try
            While True
                ' The check runs before the increment, so the loop makes 101 polls. When counter
                ' is 10000 the check still passes and counter becomes 10100; the next check exits.
                ' That gives about 10 seconds in total.
                If 10000 < counter Then
                    Exit While
                End If
                counter += 100
                ' The sleep comes first so the blocking call has time to open its dialog before
                ' the first lookup.
                Thread.Sleep(100)

                ' ダイアログハンドル用IntPtr宣言
                Dim dialogHandle As New IntPtr(0)

                ' 複数ハンドルを探す関係で排他
                SyncLock Me.lockObject
                    ' The lookup, the duplicate test and the later Add all run under the lock, so
                    ' two watchers cannot claim the same handle.
                    If dialogHandle.ToInt32() = 0 Then
                        ' With no class name, FindWindow matches on the title alone and returns
                        ' zero when no window has that caption.
                        dialogHandle = User32APIUtility.FindWindow(Nothing, param.Caption)
                    End If

                    ' ハンドル重複を回避
                    If dialogHandles.Contains(dialogHandle) Then
                        ' A handle that another watcher has already claimed is treated as not
                        ' found.
                        dialogHandle = IntPtr.Zero
                    End If

                    ' Word自体を除外
                    If dialogHandle.ToInt32() = wordAppHandle.ToInt32() Then
                        ' Skips the poll when the caption matches Word's own main window rather
                        ' than a dialog.
                        Continue While
                    End If

                    ' ハンドル重複を回避
                    If dialogHandles.Contains(dialogHandle) Then
                        dialogHandle = IntPtr.Zero
                    End If

                    ' ダイアログが無かったらスキップ
                    If dialogHandle.ToInt32() = 0 Then
                        ' No unclaimed dialog was found, so the loop polls again.
                        Continue While
                    End If

                    ' 保持
                    dialogHandles.Add(dialogHandle)
                End SyncLock

                'ダイアログを取得できた場合の処理
                Dim foreResult As Boolean = User32APIUtility.SetForegroundWindow(dialogHandle)
                ' If the dialog cannot be brought to the front, a keystroke would go to some other
                ' window. The claim is therefore released, and a later poll can find the dialog
                ' and try again.
                If foreResult = False Then
                    'ForegroundWindowセット失敗時は終了メッセージを送らずに抜ける
                    SyncLock Me.lockObject
                        dialogHandles.Remove(dialogHandle)
                    End SyncLock
                    Continue While
                End If

                ' Lets the change of foreground window take effect before any input is sent.
                System.Windows.Forms.Application.DoEvents()
                ' SendWait delivers Enter to the foreground window and waits until it has been
                ' processed, which is why SetForegroundWindow had to succeed first.
                If param.CloseDialogType = CloseDialogTypes.SendEnter Then
                    ' Enter送信
                    System.Windows.Forms.SendKeys.SendWait("{Enter}")
                Else
                    ' ターゲットsubdoc.DocuemntWindowにWM_CLOSEをあげるとなぜかEnterを答えたときと同じ動作が起こるので
                    ' ダイアログを検知したら親のWordをクローズすることでメッセージボックスそのものを消す。
                    User32APIUtility.SendMessage(dialogHandle, CUInt(User32APIUtility.WindowsMessageCodes.WM_CLOSE), New IntPtr(0), New IntPtr(0))
                End If

                System.Windows.Forms.Application.DoEvents()

                'ダイアログが消えたか確認
                Dim childHandle As IntPtr = New IntPtr()
                ' If the window still has a child window, the dialog is taken as still open. Its
                ' handle is released so a later poll can retry it; handles of closed dialogs stay
                ' in the list.
                childHandle = User32APIUtility.GetWindow(dialogHandle, User32APIUtility.GetWindow_Cmd.GW_CHILD)
                If Not childHandle.Equals(IntPtr.Zero) Then
                    LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod(), String.Format("Not Closed {0}", dialogHandle.ToInt32.ToString()), TraceEventType.Information)

                    ' ClosedでないDialogHandleを保持リストから除外
                    SyncLock Me.lockObject
                        dialogHandles.Remove(dialogHandle)
                    End SyncLock
                End If

            End While

        Catch ex As System.Threading.ThreadAbortException
            '停止例外はキャッチのみ
            Debug.WriteLine("ダイアログ終了監視スレッドを停止")
        Catch ex As Exception
            ' Any other exception ends the watcher after it is logged; the blocking call is not
            ' interrupted by this.
            LogUtility.WriteException(ex, TraceEventType.Error, "ダイアログ終了監視スレッド実行中例外")
        End Try
    End Sub
#End Region

End Class
