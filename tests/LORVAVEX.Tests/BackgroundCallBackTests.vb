Imports System.Threading
Imports LORVAVEX.EVRERA.BackgroundTask
Imports Xunit

Public Class BackgroundCallBackTests

    ''' <summary>
    ''' Counts each Post and runs the callback at once on the posting thread, so the test sees
    ''' events synchronously and can check that they went through the context.
    ''' </summary>
    Private Class RecordingContext
        Inherits SynchronizationContext
        Public Posts As Integer
        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            Posts += 1
            d(state)
        End Sub
    End Class

    <Fact>
    Public Sub RunMethod_StartsTheThreadOnceAsBackground()
        Dim task As New CLS_BackgroundCallBack()
        Dim ran As New ManualResetEventSlim(False)
        Dim wasBackground As Boolean
        ' The thread reads its own IsBackground flag from inside, which shows that RunMethod set
        ' the flag before starting it.
        Dim t As New Thread(Sub()
                                wasBackground = Thread.CurrentThread.IsBackground
                                ran.Set()
                            End Sub)
        task.RunMethod(t)
        Assert.True(ran.Wait(5000))
        Assert.True(wasBackground)
        t.Join()
        ' A second start is expected to fail with ThreadStateException, the exception .NET gives
        ' for starting a thread that has already run.
        Assert.Throws(Of ThreadStateException)(Sub() task.RunMethod())
    End Sub

    <Fact>
    Public Sub FireEvent_RaisesThroughCapturedContext_WithObjAsSender()
        Dim previous = SynchronizationContext.Current
        Dim ctx As New RecordingContext()
        ' The context is installed before the callback objects are made, so they can capture it;
        ' the Finally restores the old one for later tests.
        SynchronizationContext.SetSynchronizationContext(ctx)
        Try
            Dim owner As New Object()
            Dim withObj As New CLS_BackgroundCallBack(owner)
            Dim withoutObj As New CLS_BackgroundCallBack()
            Dim senders As New List(Of Object)
            Dim info As New CLS_BackgroundResponseInfo With {.StrValue = "ok"}
            Dim received As CLS_BackgroundResponseInfo = Nothing
            AddHandler withObj.GralCallBack, Sub(s, r)
                                                 senders.Add(s)
                                                 received = r.Response
                                             End Sub
            AddHandler withoutObj.GralCallBack, Sub(s, r) senders.Add(s)
            ' The sender is the object given to the constructor, or the callback object itself
            ' when none was given.
            withObj.FireEvent(info)
            withoutObj.FireEvent(info)
            ' One Post for each FireEvent call.
            Assert.Equal(2, ctx.Posts)
            Assert.Same(owner, senders(0))
            Assert.Same(withoutObj, senders(1))
            Assert.Same(info, received)
        Finally
            SynchronizationContext.SetSynchronizationContext(previous)
        End Try
    End Sub

    <Fact>
    Public Sub CancelTask_OnlySetsCancellationPending()
        Dim task As New CLS_BackgroundCallBack()
        Dim t As New Thread(Sub() Thread.Sleep(200))
        task.ThreadToRun = t
        ' CancelTask only raises the flag: the thread it holds is never started, so it stays
        ' Unstarted.
        task.CancelTask()
        Assert.True(task.CancellationPending)
        Assert.Equal(ThreadState.Unstarted, t.ThreadState)
    End Sub

End Class
