Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

' The program's state (settings, managers, the log) is shared, as in the running program: tests
' run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on one STA thread, as the program runs on its UI thread: My.Application,
''' and with it the log file, is per thread, and forms need an STA thread.
''' </summary>
Friend Module ProgramThread

    Private ReadOnly Work As New BlockingCollection(Of Action)()
    Private ReadOnly Worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim worker As New Thread(Sub()
                                     For Each action As Action In Work.GetConsumingEnumerable()
                                         action()
                                     Next
                                 End Sub) With {.IsBackground = True}
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        Return worker
    End Function

    ''' <summary>Runs body on the program thread and rethrows what it throws.</summary>
    Public Sub Run(body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         End Try
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

End Module
