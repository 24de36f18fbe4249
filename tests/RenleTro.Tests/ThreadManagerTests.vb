Imports System.Threading
Imports NUnit.Framework
Imports RenleTro.Threading
Imports RenleTro.Utility

''' <summary>
''' Tests ThreadManager's start, shutdown and restart through Worker, which drains a BlockingQueue
''' on a thread of its own. Start runs ThreadMain on a new thread, and shutting down ends Worker's
''' loop through ShutdownEvent and counts a call to OnShutdownEventSet. Runs, ShutdownCalls and Done
''' persist across restarts. This lets the tests count threads and shutdowns and check the items
''' processed over several runs.
''' </summary>
<TestFixture>
Public Class ThreadManagerTests

    ''' <summary>Drains its queue until shut down, as DormeTro's mail worker does; item -1 throws.</summary>
    Private Class Worker
        Inherits ThreadManager
        Public ReadOnly Queue As New BlockingQueue(Of Integer)(5)
        Public ReadOnly Done As New List(Of Integer)
        Public Runs As Integer
        Public ShutdownCalls As Integer

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Test Worker"
            End Get
        End Property

        Protected Overrides Sub ThreadMain()
            Interlocked.Increment(Runs)
            ' Index 0 is the shutdown event, so WaitAny returning 0 ends the loop. A queue signal
            ' or the 1000 ms timeout goes round to drain the queue again.
            Dim WaitOn() As WaitHandle = {ShutdownEvent, Queue.WaitDequeue}
            Do
                Dim Item As Integer
                Do While Queue.TryDequeue(Item)
                    ' The exception leaves ThreadMain and ends the worker's thread, which the
                    ' second test then starts again.
                    If Item < 0 Then Throw New InvalidOperationException("bad item")
                    SyncLock Done
                        Done.Add(Item)
                    End SyncLock
                Loop
            Loop While WaitHandle.WaitAny(WaitOn, 1000) <> 0
        End Sub

        Protected Overrides Sub OnShutdownEventSet()
            ShutdownCalls += 1
        End Sub

        Public Function WaitDone(ByVal Count As Integer) As Boolean
            For i As Integer = 1 To 200
                SyncLock Done
                    If Done.Count >= Count Then Return True
                End SyncLock
                Thread.Sleep(10)
            Next
            Return False
        End Function
    End Class

    <Test>
    Public Sub StartRunsOneThreadShutdownStopsItAndItCanStartAgain()
        Dim W As New Worker()
        Assert.IsFalse(W.IsRunning)
        Assert.IsTrue(W.WaitForShutdown(0))
        W.Shutdown()
        ' Shutting down a worker that never started does not call OnShutdownEventSet.
        Assert.AreEqual(0, W.ShutdownCalls)

        W.Start()
        ' The second Start while the thread is running adds no thread, so Runs stays 1.
        W.Start()
        W.Queue.Enqueue(1)
        W.Queue.Enqueue(2)
        Assert.IsTrue(W.WaitDone(2))
        Assert.IsTrue(W.IsRunning)
        Assert.AreEqual(1, W.Runs)
        Assert.IsTrue(W.ShutdownWithWait(2000))
        Assert.IsFalse(W.IsRunning)
        Assert.AreEqual(1, W.ShutdownCalls)

        W.Start()
        W.Queue.Enqueue(3)
        Assert.IsTrue(W.WaitDone(3))
        ' A Nothing entry in the list is accepted alongside the worker.
        ThreadManager.ShutdownThreads(2000, W, Nothing)
        Assert.IsFalse(W.IsRunning)
        ' Done keeps the items of both runs in the order they were taken.
        CollectionAssert.AreEqual(New Integer() {1, 2, 3}, W.Done)
    End Sub

    <Test>
    Public Sub AnExceptionInThreadMainEndsOnlyThatThread()
        Dim W As New Worker()
        W.Start()
        W.Queue.Enqueue(-1)
        ' The thread ended by the exception counts as shut down. The manager can start it again,
        ' which makes Runs 2.
        Assert.IsTrue(W.WaitForShutdown(2000))
        Assert.IsFalse(W.IsRunning)

        W.Start()
        W.Queue.Enqueue(4)
        Assert.IsTrue(W.WaitDone(1))
        Assert.IsTrue(W.ShutdownWithWait(2000))
        Assert.AreEqual(2, W.Runs)
    End Sub
End Class
