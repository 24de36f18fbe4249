Namespace Utility

''' <summary>
''' Defines a wrapper for a FIFO queue of objects. This class is 
''' thread-safe and implements the BlockingQueue design pattern.
''' </summary>
''' <typeparam name="T">The type contained in the queue.</typeparam>
''' <remarks>
''' http://www.codeproject.com/KB/recipes/BlockingQueue.aspx
''' Sample Usage:
''' cls_blockingQ(of string) bQ = new cls_blockingQ(of string)(100);
''' 
''' [Consumer Threads]
''' string sConnection = bQ.Dequeue();
''' string sConnection = bQ.Dequeue(timeout_ms); 
''' string sConnection;
''' if(bQ.TryDequeue(out sConnection))
''' {// Connection was dequeued.}
''' else
''' {// No connection was dequeued.}
''' if(bQ.TryDequeue(out sConnection, timeout_ms))
''' {// Connection was dequeued.}
''' else
''' {// No connection was dequeued.}
'''
''' [Producer Threads]
''' bQ.Enqueue(sConnection, [timeout_ms]);
''' if(bQ.TryEnqueue(sConnection, []timeout_ms))
''' {// Connection was successfully enqueued.}
''' Else
''' {// No connection was enqueued.}
'''</remarks>
Public Class BlockingQueue(Of T)
    ' queue's data
    Protected mBuffer() As T
    ''' <summary>
    ''' mHead is the next slot to read and mTail the next slot to write. Both wrap Mod mSize, and
    ''' mCount tells full apart from empty when they are equal.
    ''' </summary>
    Protected mCount As Integer
    Protected mSize As Integer
    Protected mHead As Integer
    Protected mTail As Integer
    ' synchronization objects
    Protected ReadOnly mSyncRoot As Object
    ''' <summary>
    ''' These are manual-reset events, so one Set releases every waiter until Reset. Each waiter
    ''' therefore re-tests mCount in its loop.
    ''' </summary>
    Protected mWaitEnqueue As System.Threading.ManualResetEvent
    Protected mWaitDequeue As System.Threading.ManualResetEvent

    ' Read-Only properties
    Public ReadOnly Property Count() As Integer
        Get
            ' Count and the other state properties read fields without taking mSyncRoot, so the
            ' value can be out of date as soon as it is returned.
            Return mCount
        End Get
    End Property

    Public ReadOnly Property Size() As Integer
        Get
            Return mSize
        End Get
    End Property

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return mCount = 0
        End Get
    End Property

    Public ReadOnly Property IsFull() As Boolean
        Get
            Return mCount = mSize
        End Get
    End Property

    ''' <summary>
    ''' This event is set when an item arrives in an empty queue and reset when the last item is
    ''' taken. It can be combined with other handles in WaitHandle.WaitAny.
    ''' </summary>
    Public ReadOnly Property WaitDequeue() As System.Threading.WaitHandle
        Get
            Return mWaitDequeue
        End Get
    End Property

    Public ReadOnly Property WaitEnqueue() As System.Threading.WaitHandle
        Get
            Return mWaitEnqueue
        End Get
    End Property

    ''' <summary>
    ''' Initializes a new instance of the BlockingQueue class.
    ''' </summary>
    ''' <param name="Size">The maximum number of objects the queue can hold.</param>
    Public Sub New(ByVal Size As Integer)
        If Size < 1 Then Throw New ArgumentOutOfRangeException("Size must be greater then zero.")

        mSyncRoot = New Object()
        ' init. queue
        Me.mSize = Size
        ReDim mBuffer(mSize) ' one extra so we can store "empty" value for Tail when full
        mCount = 0
        mHead = 0
        mTail = 0
        ' init. blocking mechanism
        mWaitEnqueue = New System.Threading.ManualResetEvent(False)
        mWaitDequeue = New System.Threading.ManualResetEvent(False)
    End Sub

    ''' <summary>
    ''' Adds an object to the end of the queue, waiting without a timeout
    ''' for room to become available.
    ''' </summary>
    Public Sub Enqueue(ByVal Item As T)
        ' -1 equals Threading.Timeout.Infinite.
        Enqueue(Item, -1)
    End Sub

    ''' <summary>
    ''' Adds an object to the end of the queue, waiting up to the specified
    ''' timeout for room to become available.
    ''' </summary>
    ''' <param name="millisecondsTimeout">An integer that specifies the maximum
    ''' time, in milliseconds, to wait to enqueue. To indicate an infinite 
    ''' time, pass Threading.Timeout.Infinite in for millisecondsTimeout.</param>
    Public Sub Enqueue(ByVal Item As T, ByVal millisecondsTimeout As Integer)
        ' The test is a loop because every waiting producer wakes on Set and another may take the
        ' free slot first. The timeout is passed ByRef and shrinks each round, so all rounds share
        ' one budget. A timeout of 0 on a full queue throws at once.
        While Not TryPutObject(Item)
            If Not WaitOnManualResetEvent(mWaitEnqueue, millisecondsTimeout) Then Throw New TimeoutException()
        End While
    End Sub

    ''' <summary>
    ''' Tries to add an object to the end of the queue. If the queue is
    ''' already full, the operation will not be successful and it returns 
    ''' immediately with False.
    ''' </summary>
    ''' <returns>True if Item was successfully added to the queue; 
    ''' otherwise false.</returns>
    Public Overridable Function TryEnqueue(ByVal Item As T) As Boolean
        ' Never waits; a full queue returns False immediately.
        Return TryPutObject(Item)
    End Function

    ''' <summary>
    ''' Tries to add an object to the end of the queue, waiting up to the 
    ''' specified timeout for room to become available if the queue is full.
    ''' </summary>
    ''' <param name="millisecondsTimeout">An integer that specifies the maximum
    ''' time, in milliseconds, to wait to enqueue. To indicate an infinite time,
    ''' pass Threading.Timeout.Infinite in for millisecondsTimeout..</param>
    ''' <returns>True if Item was successfully added to the queue; otherwise 
    ''' False.</returns>
    Public Overridable Function TryEnqueue(ByVal Item As T, ByVal millisecondsTimeout As Integer) As Boolean
        While Not TryPutObject(Item)
            ' blocking enqueue
            If Not WaitOnManualResetEvent(mWaitEnqueue, millisecondsTimeout) Then Return False
        End While

        Return True
    End Function

    ''' <summary>
    ''' Removes an object from the beginning of the queue.
    ''' </summary>
    ''' <returns>The object that is removed from the beginning of the queue.</returns>
    Public Function Dequeue() As T
        ' -1 equals Threading.Timeout.Infinite.
        Return Dequeue(-1)
    End Function

    ''' <summary>
    ''' Removes and returns an object from the beginning of the queue, 
    ''' waiting up to the specified timeout for an item to enqueue if the 
    ''' queue is empty.
    ''' </summary>
    ''' <param name="millisecondsTimeout">An integer that specifies the maximum
    ''' time, in milliseconds, to wait to enqueue. To indicate an infinite time,
    ''' pass Threading.Timeout.Infinite in for millisecondsTimeout.</param>
    ''' <returns>The object that is removed from the beginning of the queue.</returns>
    Public Function Dequeue(ByVal millisecondsTimeout As Integer) As T
        ' This is a loop for the same reason as in Enqueue: all consumers wake together, and only
        ' some find an item left.
        Dim ret As T
        While Not TryGetObject(ret)
            ' blocking dequeue
            If Not WaitOnManualResetEvent(mWaitDequeue, millisecondsTimeout) Then Throw New TimeoutException()
        End While

        Return ret
    End Function

    ''' <summary>
    ''' Tries to remove an object from the beginning of the queue. 
    ''' If the queue is empty, then Item is set to the default value for 
    ''' that type of object and the method returns immediately with False.
    ''' </summary>
    ''' <param name="Item">Will be set to the object that is removed from the 
    ''' beginning of the queue, or the default value for that type of object 
    ''' if the queue is empty.</param>
    ''' <returns>True if Item was successfully removed from the beginning of the 
    ''' queue; otherwise false.</returns>
    Public Function TryDequeue(ByRef Item As T) As Boolean
        If TryGetObject(Item) Then
            Return True
        Else
            ' Nothing assigns the default of T, so a value type receives its zero value.
            Item = Nothing
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tries to remove an object from the beginning of the queue, waiting up
    ''' to the specified timeout for an item to become available if the queue
    ''' is empty. If the queue is empty and no object becomes available before
    ''' the specified time elapses, the method returns False.
    ''' </summary>
    ''' <param name="Item">Will be set to the bject that is removed from the
    ''' beginning of the queue, or the default value for that type of object
    ''' is the queue is empty.</param>
    ''' <param name="millisecondsTimeout">An integer that specifies the maximum
    ''' time, in milliseconds, to wait to enqueue. To indicate an infinite time,
    ''' pass Threading.Timeout.Infinite in for millisecondsTimeout.</param>
    ''' <returns>True if Item was successfully removed from the the beginning 
    ''' of the queue; otherwise false.</returns>
    Public Function TryDequeue(ByRef Item As T, ByVal millisecondsTimeout As Integer) As Boolean
        While Not TryGetObject(Item)
            ' blocking dequeue
            If Not WaitOnManualResetEvent(mWaitDequeue, millisecondsTimeout) Then
                Item = Nothing
                Return False
            End If
        End While

        Return True
    End Function

    ''' <summary>
    ''' Returns the object at the beginning of the queue without removing it.
    ''' </summary>
    ''' <returns>The object at the beginning of the queue, or if the queue is
    ''' empty, it throws an exception.</returns>
    Public Function Peek() As T
        Dim ret As T

        ' The lock makes the empty check and the read of mHead one step with respect to PutObject
        ' and GetObject.
        SyncLock mSyncRoot
            If mCount = 0 Then Throw New InvalidOperationException("The Queue is Empty")
            ret = mBuffer(mHead)
        End SyncLock

        Return ret
    End Function

    ''' <summary>
    ''' Tries to return an object from the beginning of the queue without 
    ''' removing it. If the queue is empty, then Item is set to the default 
    ''' value for that type of object and the method returns immediately with
    ''' false.
    ''' </summary>
    ''' <param name="Item">Will be set to the object at the beginning of the 
    ''' queue, or the default value for that type of object if the queue is empty.</param>
    ''' <returns>True if an object was returned; otherwise false.</returns>
    Public Function TryPeek(ByRef Item As T) As Boolean
        SyncLock mSyncRoot
            If mCount > 0 Then
                Item = mBuffer(mHead)
                Return True
            Else
                Item = Nothing
                Return False
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Clears all data from the queue.
    ''' </summary>
    Public Sub Clear()
        SyncLock mSyncRoot
            mCount = 0
            mHead = 0
            mTail = 0
            ' Clearing every slot drops the references to the removed items.
            For i As Integer = 0 To mBuffer.Length - 1
                mBuffer(i) = Nothing
            Next
            ' As an empty queue: nothing to wait for on dequeue, room on enqueue.
            mWaitDequeue.Reset()
            mWaitEnqueue.Set()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Inserts an object into the queue in a thread-safe way, 
    ''' handles loopback of the tail, tracks the amount of items in the
    ''' queue, and raises the events.
    ''' </summary>
    ''' <param name="Item">The object to be added to the end of the queue.</param>
    Protected Sub PutObject(ByVal Item As T)
        ' This does not check capacity. Callers must ensure mCount < mSize, or the write lands on
        ' the slot at mHead. The tail wraps; for example, mSize 3 with mTail 2 gives 0.
        SyncLock mSyncRoot
            ' put object in buffer
            mBuffer(mTail) = Item
            ' increment tail
            mTail = (mTail + 1) Mod mSize
            ' increment counter
            mCount += 1
            ' if there's only one object, let one thread know there's data
            If mCount = 1 Then
                ' if there are 0 or more threads waiting on the dequeue event, wake one
                mWaitDequeue.Set()
            End If
            ' Not an ElseIf: with mSize 1 the first item also fills the buffer.
            If mCount = mSize Then
                ' if this addition completely filled the buffer, block the enqueue event
                mWaitEnqueue.Reset()
            End If

            ' raise the OnPutObject
            OnPutObject(Item)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Removes an object from the queue in a thread-safe way, 
    ''' handles loopback of the tail, tracks the amount of items in the
    ''' queue, and raises the events.
    ''' </summary>
    ''' <returns>The object removed from the beginning of the queue.</returns>
    Protected Function GetObject() As T
        ' Callers must ensure mCount > 0, because this does not check for an empty queue.
        Dim ret As T

        SyncLock mSyncRoot
            ' get the object from the buffer
            ret = mBuffer(mHead)
            ' The slot is cleared so the queue holds no reference to an item it has handed out.
            mBuffer(mHead) = Nothing
            ' increment head
            mHead = (mHead + 1) Mod mSize
            ' decrement counter
            mCount -= 1

            ' if the queue was full, release a blocked enqueue
            If mCount = (mSize - 1) Then
                ' if there are 0 or more threads waiting on the enqueue event, wake one
                mWaitEnqueue.Set()
            End If
            ' Not an ElseIf: with mSize 1 the last item is also the only one.
            If mCount = 0 Then
                ' if this removal removed the last object, block dequeue again
                mWaitDequeue.Reset()
            End If

            ' raise the OnGetObject
            OnGetObject(ret)
        End SyncLock

        Return ret
    End Function

    ''' <summary>
    ''' Tests for room and puts the item as one step under the lock, so two producers cannot both
    ''' take the last free slot. Returns False, putting nothing, when the queue is full.
    ''' </summary>
    Private Function TryPutObject(ByVal Item As T) As Boolean
        SyncLock mSyncRoot
            If mCount >= mSize Then Return False
            PutObject(Item)
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' Tests for an item and takes it as one step under the lock, so two consumers cannot both
    ''' take the last item. Returns False, leaving Item unchanged, when the queue is empty.
    ''' </summary>
    Private Function TryGetObject(ByRef Item As T) As Boolean
        SyncLock mSyncRoot
            If mCount = 0 Then Return False
            Item = GetObject()
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' A virtual method that is called, within a lock, after an object is
    ''' added to the queue.
    ''' </summary>
    ''' <remarks>If overridden by a deriving class, this method should not
    ''' block.</remarks>
    Protected Overridable Sub OnPutObject(ByVal Item As T)

    End Sub

    ''' <summary>
    ''' A virtual method that is called, within a lock, after an object is
    ''' removed from the queue.
    ''' </summary>
    ''' <remarks>If overridden by a deriving class, this method should not
    ''' block.</remarks>
    Protected Overridable Sub OnGetObject(ByVal Item As T)

    End Sub

    ''' <summary>
    ''' Makes a thread wait on a ManualResetEvent for up to the specified 
    ''' timeout, adjusting the timeout value after the event is signaled and 
    ''' the thread isn't blocking.
    ''' </summary>
    ''' <param name="mre">A ManualResetEvent to wait on.</param>
    ''' <param name="millisecondsTimeout">An integer that specifies the maximum
    ''' time, in milliseconds, to wait to enqueue. To indicate an infinite time,
    ''' pass Threading.Timeout.Infinite in for millisecondsTimeout..</param>
    ''' <returns>True if the event was signaled or if the initial timeout was 
    ''' -1; false if the event wasn't signaled before the initial timeout.</returns>
    Protected Function WaitOnManualResetEvent(ByVal mre As System.Threading.ManualResetEvent, ByRef millisecondsTimeout As Integer) As Boolean
        ' check for polling
        If millisecondsTimeout <> System.Threading.Timeout.Infinite AndAlso millisecondsTimeout <= 0 Then
            ' Only -1 waits forever. A timeout of 0, or a budget used up by earlier rounds, fails
            ' without waiting.
            Return False
        End If

        ' The start time lets the elapsed wait be subtracted from the ByRef timeout. For example,
        ' a 1000 ms budget woken after 300 ms leaves 700 ms for the next round.
        Dim now As DateTime = DateTime.Now
        ' wait on the event
        If Not mre.WaitOne(millisecondsTimeout, False) Then Return False

        ' adjust timeout
        If millisecondsTimeout <> System.Threading.Timeout.Infinite Then
            ' A tick is 100 ns, so dividing by 10000 gives milliseconds.
            millisecondsTimeout -= CInt((DateTime.Now.Ticks - now.Ticks) / 10000.0)
        End If

        Return True
    End Function

End Class
End Namespace
