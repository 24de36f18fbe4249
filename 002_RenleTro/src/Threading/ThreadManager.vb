Imports System.Threading
Namespace Threading
''' <summary>
''' Base for classes that run ThreadMain on one dedicated thread and stop it through a
''' ManualResetEvent. ThreadMain should watch ShutdownEvent, for example with
''' ShutdownEvent.WaitOne(timeout), and return when it is set.
''' </summary>
Public MustInherit Class ThreadManager


#Region "- Protected Data -"


    ''' <summary>
    ''' The thread that this server is using for its main() function
    ''' </summary>
    Protected mThread As Thread

    ''' <summary>
    ''' Shutdown event mechanism
    ''' </summary>
    Private mShutdownEvent As ManualResetEvent


#End Region


#Region " - Public Properties - "


    Public MustOverride ReadOnly Property Name() As String
    
    Public ReadOnly Property IsRunning() As Boolean
        Get
            ' This is False before Start and after the thread ends. mThread is kept after exit, so
            ' Join still works on the finished thread.
            Return ((Not mThread Is Nothing) AndAlso (mThread.IsAlive()))
        End Get
    End Property


#End Region


#Region " - Public Methods - "


    ''' <summary>
    ''' Call to start the thread (if not already started, ThreadMain() will be called in a new thread).
    ''' </summary>
    Public Sub Start()
        StartThread()
    End Sub

    ''' <summary>
    ''' Call to shut down the thread (if started, the ShutdownEvent will be set and OnShutdownEventSet called).
    ''' </summary>
    Public Sub Shutdown()
        ' OnShutdownEventSet runs on the caller's thread, not the worker. Before Start, or after
        ' the thread has ended, this does nothing. Each call while running invokes
        ' OnShutdownEventSet again.
        ShutdownThread()
    End Sub


    ''' <summary>
    ''' Call to interrupt the running thread.
    ''' </summary>
    Public Sub Interrupt()
        InterruptThread()
    End Sub


    ''' <summary>
    ''' Abort the running thread.
    ''' </summary>
    Public Sub Abort()
        AbortThread()
    End Sub


    ''' <summary>
    ''' Shut down a specified thread, and wait for it to exit
    ''' </summary>
    ''' <param name="millisecondsTimeout">
    ''' milliseconds to wait for shutdown of a thread (-1 = no timeout, infinite).
    ''' </param>
    ''' <returns>true if thread successfully shut down</returns>
    Public Function ShutdownWithWait(Optional ByVal millisecondsTimeout As Integer = -1) As Boolean
        ShutdownThread()
        Return WaitOnThreadShutdown(millisecondsTimeout)
    End Function


    ''' <summary>
    ''' Wait for the thread shutdown (after Shutdown() called).
    ''' </summary>
    ''' <param name="millisecondsTimeout">
    ''' milliseconds to wait for shutdown of a thread (-1 = no timeout, infinite).
    ''' </param>
    ''' <returns>true if thread successfully shut down</returns>
    Public Function WaitForShutdown(Optional ByVal millisecondsTimeout As Integer = -1) As Boolean
        Return WaitOnThreadShutdown(millisecondsTimeout)
    End Function


    ''' <summary>
    ''' Sleep for Timeout_ms.
    ''' </summary>
    ''' <param name="Timeout_ms">The timeout in milliseonds</param>
    ''' <remarks>Any existing thread should be the calling thread.</remarks>
    Public Sub Sleep(ByVal Timeout_ms As Integer)
        ' Thread.Sleep always suspends the calling thread, not the managed thread, which is why
        ' the caller should be that thread.
        Thread.Sleep(Timeout_ms)
    End Sub


#End Region


#Region " - Public Shared Methods - "

    ''' <summary>
    ''' Shuts down the specified threads, then waits for up to the timeout period for each thread to
    ''' shut down.
    ''' </summary>
    ''' <param name="millisecondsTimeout">
    ''' milliseconds to wait for shutdown of each thread (-1 = no timeout, infinite).
    ''' </param>
    ''' <param name="Threads">params list of ThreadManagers</param>
    Public Shared Sub ShutdownThreads(ByVal millisecondsTimeout As Integer, ByVal ParamArray Threads() As ThreadManager)

        ' First blast the shutdown event for all threads
        For Each t In Threads
            ' Signalling every thread before waiting lets them all stop in parallel.
            If (Not t Is Nothing) Then
                t.Shutdown()
            End If
        Next

        ' Then wait for all to shut down
        For Each t In Threads
            If (Not t Is Nothing) Then
                ' Each wait has its own timeout, so the total can reach the timeout times the
                ' thread count: three threads at 1000 ms may take up to 3000 ms. Results are
                ' ignored, and a failed wait is only logged.
                t.WaitForShutdown(millisecondsTimeout)
            End If
        Next

    End Sub

#End Region


#Region " - Protected Constructors -"

    ''' <summary>
    ''' Protected default constructor.
    ''' </summary>
    Protected Sub New()
    End Sub

#End Region


#Region " Protected Properties"


    Protected ReadOnly Property ShutdownEvent() As ManualResetEvent
        Get
            ' This is Nothing before Start and again after ThreadMain returns, so it is only valid
            ' while the thread runs.
            Return mShutdownEvent
        End Get
    End Property


#End Region


#Region "MustOverrides/Overrides"

    ''' <summary>
    ''' Main work function for the manager. This is executed 
    ''' asynchronously in ThreadMainWrapper below.
    ''' </summary>
    ''' <remarks>
    ''' <para>Exceptions that occur in ThreadMain will be logged.</para>
    ''' <para>
    ''' When ShutdownEvent is set, this function should exit and return, cleanly terminating the thread
    ''' as quickly as possible.
    ''' </para>
    ''' </remarks>
    Protected MustOverride Sub ThreadMain()


    ''' <summary>
    ''' Called when shutdown event is set.
    ''' </summary>
    ''' <remarks>One reason to override this function is to unblock this thread from
    ''' a blocking call.</remarks>
    Protected Overridable Sub OnShutdownEventSet()
    End Sub

#End Region


#Region "Thread Management"

    ''' <summary>
    ''' Start an asynchronous execution thread with the ThreadMain overridden function.
    ''' </summary>
    Private Sub StartThread()

        ' Make sure not already started
        If (Not mShutdownEvent Is Nothing) Then
            ' A second Start while the thread runs is ignored. Once ThreadMainWrapper clears the
            ' event, Start creates a new thread and a new event.
            Return
        End If

        ' Create a shutdown event
        mShutdownEvent = New ManualResetEvent(False)

        ' Create the thread, give it a name (so logs have friendly names)
        mThread = New Thread(AddressOf ThreadMainWrapper)
        ' Name is read here, on the caller's thread, before the thread starts.
        mThread.Name = Name

        ' Start it
        mThread.Start()

    End Sub


    ''' <summary>
    ''' Shut down the thread (if started, OnShutdownEventSet will be called).
    ''' </summary>
    Private Sub ShutdownThread()

        ' Did we start?
        Dim evt As ManualResetEvent = mShutdownEvent
        If (Not evt Is Nothing) Then

            ' Yes, signal a shutdown
            evt.Set()

            ' Call overridable
            OnShutdownEventSet()

        End If
    End Sub


    ''' <summary>
    ''' Calls Interrupt() on the thread.
    ''' </summary>
    Private Sub InterruptThread()

        If (Not mThread Is Nothing) Then
            ' Interrupt wakes the thread from Sleep, Wait or Join with ThreadInterruptedException.
            ' If ThreadMain does not catch it, the wrapper logs it as Critical and the thread
            ' ends.
            mThread.Interrupt()
        End If

    End Sub


    ''' <summary>
    ''' Calls Abort() on the thread.
    ''' </summary>
    Private Sub AbortThread()

        If (Not mThread Is Nothing) Then
            ' ThreadAbortException is caught and logged by the wrapper, then rethrown by the
            ' runtime at the end of the Catch. The Finally still clears the event.
            mThread.Abort()
        End If

    End Sub


    ''' <summary>
    ''' Waits for up to millisecondsTimeout msec for thread to die
    ''' </summary>
    ''' <returns>true if thread successfully shut down</returns>
    ''' <param name="millisecondsTimeout">
    ''' Milliseonds to wait for shutdown of a thread (-1 = no timeout, infinite)
    ''' </param>
    Private Function WaitOnThreadShutdown(ByVal millisecondsTimeout As Integer) As Boolean

        ' Attempt to shutdown the thread
        Dim ThreadShutdownOkay As Boolean = False

        ' No thread?
        If (mThread Is Nothing) Then
            ' A manager that was never started counts as shut down. Join with -1 waits forever,
            ' and with 0 it only checks whether the thread has ended.
            Return True
        End If

        ' Wait for the thread to finish.
        If (True = mThread.Join(millisecondsTimeout)) Then

            ' Thread is done, return success
            ThreadShutdownOkay = True
        Else
            ' Thread is not done
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, _
                "ThreadManager({0}): WaitOnThreadShutdown Failed!", mThread.Name)

        End If

        Return ThreadShutdownOkay
    End Function


    ''' <summary>
    ''' Does handling of thread shutdown, and handles exceptions
    ''' </summary>
    Private Sub ThreadMainWrapper()

        Try

            ' Call overridable
            ThreadMain()

        Catch ex As Exception
            ' Exceptions are caught here so they end only this thread instead of the whole
            ' process.
            Logger.AppLogger.LogMsg(Logger.LogLevel.Critical, _
                "ThreadManager({0}): Exception in ThreadMainWrapper: {1}", mThread.Name, ex)
        Finally

            ' Clearing the event in Finally marks the manager as stopped even after an exception.
            ' This lets Start run again and makes later Shutdown calls do nothing.
            mShutdownEvent = Nothing

        End Try

    End Sub

#End Region


End Class
End Namespace
