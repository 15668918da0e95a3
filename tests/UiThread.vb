Imports System.Threading
Imports System.Collections.Concurrent

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs each test body on one STA thread, as the program runs its forms on one thread.</summary>
Public Module UiThread

    ''' <summary>
    ''' Work items wait here, and the single UI thread runs them in the order they were added.
    ''' </summary>
    Private ReadOnly queue As New BlockingCollection(Of Action)
    Private ReadOnly thread As Thread = StartThread()

    Private Function StartThread() As Thread
        ' The consuming loop blocks while the queue is empty and never ends; as a background
        ' thread it does not keep the process alive.
        Dim t As New Thread(Sub()
                                For Each work In queue.GetConsumingEnumerable()
                                    work()
                                Next
                            End Sub) With {.IsBackground = True}
        ' The apartment state can only be set before Start, and Windows Forms needs STA for its
        ' dialogs.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Sub RunUi(body As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            queue.Add(Sub()
                          Try
                              body()
                          Catch ex As Exception
                              ' The exception is kept rather than thrown, so the UI thread
                              ' survives and can run the next test.
                              failure = ex
                          Finally
                              ' Signalling in Finally releases the caller even when the body
                              ' fails.
                              done.Set()
                          End Try
                      End Sub)
            done.Wait()
        End Using
        ' The body's failure is thrown again on the caller's thread, with the original exception
        ' as the inner one.
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

End Module
