''' <summary>
''' Under Mono, Invoke from another thread reaches a window only on the first thread that showed
''' one, so every form of these tests is made and used on this one thread.
''' </summary>
Friend Module UiThread
    Private ReadOnly mJobs As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly mThread As Thread = StartThread()

    Private Function StartThread() As Thread
        Dim lThread As New Thread(Sub()
                                      For Each lJob As Action In mJobs.GetConsumingEnumerable()
                                          lJob()
                                      Next
                                  End Sub) With {.IsBackground = True}
        lThread.SetApartmentState(ApartmentState.STA)
        lThread.Start()
        Return lThread
    End Function

    ''' <summary>
    ''' Runs pAction on the thread and waits for it; its failure fails the test.
    ''' </summary>
    Public Sub Run(pAction As Action)
        Dim lError As Exception = Nothing
        Using lDone As New ManualResetEventSlim
            mJobs.Add(Sub()
                          Try
                              pAction()
                          Catch ex As Exception
                              lError = ex
                          End Try
                          lDone.Set()
                      End Sub)
            Assert.True(lDone.Wait(60000), "The window thread did not finish.")
        End Using
        If lError IsNot Nothing Then ExceptionDispatchInfo.Capture(lError).Throw()
    End Sub
End Module
