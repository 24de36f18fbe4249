Imports System.Text
Imports System.Threading
Imports NUnit.Framework
Imports RenleTro.Utility

''' <summary>
''' Tests the utility types byte by byte and by timing. ByteWriter and ByteReader are checked for
''' byte order, a round trip and short buffers, and BitSet for hex parsing, bit ranges, flipping and
''' shifts. ArrayEx is checked for slicing and comparing. BlockingQueue is checked for capacity,
''' wrap-around, timeouts, its wait handles and two callers racing under its lock. Timed checks
''' allow about 10 ms of slack, and RunLater runs delayed producers or consumers on background
''' threads.
''' </summary>
<TestFixture>
Public Class UtilityTests

    <Test>
    Public Sub ByteWriterAndReader_AreBigEndianByDefaultAndRoundTrip()
        ' MercuryComm builds commands with New ByteWriter(False) and parses replies with New ByteReader(Data).
        Dim W As New ByteWriter(False)
        W.Write(CUShort(&H1234))
        W.Write(&H89ABCDEFUI)
        W.Write(CShort(-2))
        W.Write(CByte(7))
        W.Write(New UShort() {1US, &HFFFEUS})
        W.Write("hé", Encoding.UTF8)
        ' False selects big-endian. The bytes are 12 34; 89 AB CD EF; FF FE for -2; 07; 00 01 FF
        ' FE for the array; then the three UTF-8 bytes of "hé" (68 C3 A9) with no length prefix.
        ' That is 16 bytes in all.
        CollectionAssert.AreEqual(New Byte() {&H12, &H34, &H89, &HAB, &HCD, &HEF, &HFF, &HFE, 7, 0, 1, &HFF, &HFE, &H68, &HC3, &HA9}, W.Data)

        Dim R As New ByteReader(W.Data)
        ' Peeking leaves Position at 0.
        Assert.AreEqual(&H1234US, R.PeekUInt16())
        Assert.AreEqual(0L, R.Position)
        Assert.AreEqual(&H1234US, R.ReadUInt16())
        Assert.AreEqual(&H89ABCDEFUI, R.ReadUInt32())
        Assert.AreEqual(CShort(-2), R.ReadInt16())
        Assert.AreEqual(CByte(7), R.ReadByte())
        CollectionAssert.AreEqual(New UShort() {1US, &HFFFEUS}, R.ReadUInt16Array(2))
        ' Reading 13 bytes leaves the 3 bytes of the string. ReadString counts bytes, not
        ' characters, so it needs 3 for the 2-character "hé".
        Assert.AreEqual(3L, R.BytesRemaining)
        Assert.AreEqual("hé", R.ReadString(3US))
        Assert.IsTrue(R.EndOfData)
    End Sub

    <Test>
    Public Sub ByteWriterAndReader_LittleEndianFlagAndShortOrFixedBuffers()
        Dim W As New ByteWriter(True)
        W.Write(&H1020304)
        CollectionAssert.AreEqual(New Byte() {4, 3, 2, 1}, W.Data)
        Assert.AreEqual(&H1020304, New ByteReader(W.Data, True).ReadInt32())
        ' The same bytes read as big-endian give the byte-reversed value.
        Assert.AreEqual(&H4030201, New ByteReader(W.Data).ReadInt32())

        ' Two bytes left cannot make a UInt32; a writer over a fixed array cannot grow.
        Assert.Throws(Of ArgumentException)(Sub() Call New ByteReader(New Byte() {1, 2}).ReadUInt32())
        Assert.Throws(Of NotSupportedException)(Sub() Call New ByteWriter(New Byte(1) {}).Write(1I))
    End Sub

    <Test>
    Public Sub BitSet_HexBitsFlipAndShifts()
        ' Three hex digits make 12 bits. GetBytes puts the low byte first, GetHexString pads to
        ' whole bytes, and Count is the number of set bits: 1 + 2 + 1 = 4.
        Dim B As New BitSet("1A2")
        Assert.AreEqual(12, B.Size)
        CollectionAssert.AreEqual(New Byte() {&HA2, &H1}, B.GetBytes())
        Assert.AreEqual("01A2", B.GetHexString())
        Assert.AreEqual(4, B.Count)
        Assert.AreEqual(1, B.Test(1))
        ' GetBits(11, 4) takes bits 11 down to 4 inclusive: &H1A2 >> 4 = &H1A.
        Assert.AreEqual(&H1AUL, B.GetBits(11, 4))

        ' Writes 5 (binary 101) into bits 6 to 4, which held 010, so &H1A2 becomes &H1D2.
        B.SetBits(5, 6, 4)
        Assert.AreEqual(5UL, B.GetBits(6, 4))
        Assert.AreEqual("01D2", B.GetHexString())
        ' The bits run from 0 to 11, so 12 is out of range.
        Assert.Throws(Of IndexOutOfRangeException)(Sub() B.Set(12))

        ' Flip touches only the 12 bits in use.
        B.Flip()
        ' &HFFF - &H1D2 = &HE2D.
        Assert.AreEqual("0E2D", B.GetHexString())
        ' Each shift returns a new set and leaves B unchanged, as the check after the shifts
        ' shows.
        Assert.AreEqual("E2D0", (B << 4).GetHexString())
        Assert.AreEqual("000E", (B >> 8).GetHexString())
        ' Shifting past the last byte clears every bit.
        Assert.AreEqual("0000", (B << 24).GetHexString())
        Assert.AreEqual("0000", (B >> 24).GetHexString())
        Assert.AreEqual("0E2D", B.GetHexString())
        ' A set equals one parsed from the same hex digits.
        Assert.IsTrue(B.Equals(New BitSet("E2D")))

        B.Set()
        Assert.AreEqual("0FFF", B.GetHexString())
        B.Reset()
        Assert.IsTrue(B.None)
        ' A non-hex digit makes the call throw ArithmeticException.
        Assert.Throws(Of ArithmeticException)(Sub() Call New BitSet("G1").Reset())
    End Sub

    <Test>
    Public Sub ArrayEx_ConcatSubsetReverseAndCompare()
        ' MercuryProtocol joins the held bytes with each received batch by count.
        CollectionAssert.AreEqual(New Byte() {1, 2, 9}, ArrayEx.Concat(New Byte() {1, 2, 3}, 2, New Byte() {9, 8}, 1))
        ' Each count takes that many leading items, so 2 of {1,2,3} and 1 of {9,8} give {1,2,9}.
        ' Nothing with a count of 0 acts as an empty array.
        CollectionAssert.AreEqual(New Byte() {9}, ArrayEx.Concat(Of Byte)(Nothing, 0, New Byte() {9}, 1))
        ' A count larger than its array throws.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() ArrayEx.Concat(New Byte() {1}, 2, New Byte() {2}, 1))

        Dim Src As Integer() = {1, 2, 3, 4, 5}
        ' Start index 1 and count 3. GetInReverse returns the same slice backwards.
        CollectionAssert.AreEqual(New Integer() {2, 3, 4}, ArrayEx.GetSubset(Src, 1, 3))
        CollectionAssert.AreEqual(New Integer() {4, 3, 2}, ArrayEx.GetInReverse(Src, 1, 3))
        Dim D As Integer() = {1, 2}
        ' Appends {3,4} reversed. D grows from 2 items to 4, so it comes back as a new array
        ' through its ByRef parameter.
        ArrayEx.AppendAndReverse(New Integer() {3, 4}, D)
        CollectionAssert.AreEqual(New Integer() {1, 2, 4, 3}, D)

        ' Clone gives an independent copy: changing C leaves Src alone.
        Dim C As Integer() = ArrayEx.Clone(Src)
        C(0) = 9
        Assert.AreEqual(1, Src(0))
        ' A shorter array that is a prefix of the other compares less, and Nothing compares less
        ' than an empty array.
        Assert.AreEqual(-1, ArrayEx.Compare(New Integer() {1, 2}, New Integer() {1, 2, 3}))
        Assert.AreEqual(-1, ArrayEx.Compare(Nothing, New Integer() {}))
        Assert.IsTrue(ArrayEx.Equals(New Integer() {1, 2}, New Integer() {1, 2}))
        Assert.AreEqual("{&HFF, &H0A}", ArrayEx.AsVBHexArrayString(New Byte() {255, 10}))
    End Sub

    <Test>
    Public Sub BlockingQueue_FifoWrapsAroundWithinCapacity()
        Dim Q As New BlockingQueue(Of String)(2)
        Q.Enqueue("a")
        Q.Enqueue("b")
        ' With capacity 2 the queue is full after two items, so TryEnqueue fails instead of
        ' blocking.
        Assert.IsTrue(Q.IsFull)
        Assert.IsFalse(Q.TryEnqueue("c"))
        Assert.AreEqual("a", Q.Dequeue())
        ' With "a" taken, "c" goes into the freed slot and comes out after "b": the queue wraps
        ' around and stays first in, first out.
        Q.Enqueue("c")
        Assert.AreEqual("b", Q.Peek())
        Assert.AreEqual("b", Q.Dequeue())
        Assert.AreEqual("c", Q.Dequeue())

        Dim S As String = "x"
        ' A failed TryDequeue sets its output to Nothing rather than leaving "x" in place.
        Assert.IsFalse(Q.TryDequeue(S))
        Assert.IsNull(S)
        Assert.Throws(Of InvalidOperationException)(Sub() Q.Peek())
        ' A queue of capacity 0 throws ArgumentOutOfRangeException.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() Call New BlockingQueue(Of String)(0).Clear())
    End Sub

    <Test>
    Public Sub BlockingQueue_ZeroPollsMinusOneWaitsAndAFullQueueBlocks()
        Dim Q As New BlockingQueue(Of Integer)(2)
        Dim X As Integer
        Dim Sw As Stopwatch = Stopwatch.StartNew()
        ' A timeout of 0 polls once: Dequeue throws TimeoutException and TryDequeue returns False,
        ' both without waiting.
        Assert.Throws(Of TimeoutException)(Sub() Q.Dequeue(0))
        Assert.IsFalse(Q.TryDequeue(X, 0))
        Assert.Less(Sw.ElapsedMilliseconds, 100)
        Sw.Restart()
        Assert.IsFalse(Q.TryDequeue(X, 150))
        ' The 150 ms wait is checked with 10 ms of slack for timer resolution.
        Assert.GreaterOrEqual(Sw.ElapsedMilliseconds, 140)

        ' -1: the consumer waits until a producer puts an item.
        RunLater(Sub() Q.Enqueue(7))
        Sw.Restart()
        Assert.AreEqual(7, Q.Dequeue(-1))
        ' RunLater enqueues after 200 ms, so a wait with no limit lasts at least 150 ms.
        Assert.GreaterOrEqual(Sw.ElapsedMilliseconds, 150)

        ' A full queue times out a producer, or holds it until a consumer takes an item.
        Q.Enqueue(8)
        Q.Enqueue(9)
        Assert.Throws(Of TimeoutException)(Sub() Q.Enqueue(10, 0))
        Sw.Restart()
        Assert.IsFalse(Q.TryEnqueue(10, 100))
        Assert.GreaterOrEqual(Sw.ElapsedMilliseconds, 90)
        RunLater(Sub() Q.Dequeue())
        Sw.Restart()
        ' Blocks while the queue holds 8 and 9 until RunLater's dequeue takes 8, leaving 9 and
        ' then 10.
        Q.Enqueue(10)
        Assert.GreaterOrEqual(Sw.ElapsedMilliseconds, 150)
        Assert.AreEqual(9, Q.Dequeue(0))
        Assert.AreEqual(10, Q.Dequeue(0))
    End Sub

    <Test>
    Public Sub BlockingQueue_ClearLeavesAnEmptyQueue()
        Dim Q As New BlockingQueue(Of Integer)(3)
        Q.Enqueue(1)
        Q.Enqueue(2)
        Q.Enqueue(3)
        Q.Dequeue()
        Q.Dequeue()
        ' Clears the queue after two dequeues, so the item cleared sits part-way along the queue.
        Q.Clear()
        ' A timed dequeue runs its timeout down (on a worker, so a spinning one cannot hang the run).
        Dim Timed = Tasks.Task.Run(Function() Q.TryDequeue(Nothing, 100))
        Assert.IsTrue(Timed.Wait(2000), "the timed dequeue did not time out")
        Assert.IsFalse(Timed.Result)
        ' After Clear the queue still takes an item and returns it without waiting.
        Q.Enqueue(4, 0)
        Assert.AreEqual(4, Q.Dequeue(0))
    End Sub

    <Test>
    Public Sub BlockingQueue_SizeOneSignalsOnlyWhatItCanDo()
        Dim Q As New BlockingQueue(Of Integer)(1)
        Q.Enqueue(1)
        Assert.AreEqual(1, Q.Dequeue())
        ' Once emptied, the queue does not signal WaitDequeue. Once full, it does not signal
        ' WaitEnqueue. So a waiter wakes only when it can act.
        Assert.IsFalse(Q.WaitDequeue.WaitOne(0), "an empty queue signals dequeue")
        Q.Enqueue(2)
        Assert.IsFalse(Q.WaitEnqueue.WaitOne(0), "a full queue signals enqueue")
    End Sub

    ''' <summary>Exposes the lock, so a test can hold callers at it together.</summary>
    Private Class HeldQueue
        Inherits BlockingQueue(Of String)
        Public Sub New()
            MyBase.New(2)
        End Sub
        Public ReadOnly Property Root As Object
            Get
                ' Holding this object keeps the queue's own callers waiting at its lock.
                Return mSyncRoot
            End Get
        End Property
    End Class

    ' Two callers that both found the last item, or the last free slot, before either took it.
    <TestCase(True)>
    <TestCase(False)>
    Public Sub BlockingQueue_TwoCallersRacingForTheLastItemOrSlot_OnlyOneGetsIt(ByVal Dequeueing As Boolean)
        Dim Q As New HeldQueue()
        ' Capacity 2 with one item leaves exactly one item to take and one slot to fill.
        Q.Enqueue("a")
        Dim Got As New System.Collections.Concurrent.ConcurrentBag(Of Boolean)
        Dim Callers As New List(Of Thread)
        SyncLock Q.Root
            For i As Integer = 1 To 2
                ' Each caller either takes "a" or adds "b", depending on the test case.
                Callers.Add(New Thread(Sub() Got.Add(If(Dequeueing, Q.TryDequeue(Nothing), Q.TryEnqueue("b")))))
                Callers(i - 1).Start()
            Next
            ' Waits until each caller has finished or is blocked in WaitSleepJoin, so that both
            ' are held at the lock when it is released.
            While Callers.Any(Function(C) C.IsAlive AndAlso C.ThreadState <> ThreadState.WaitSleepJoin)
                Thread.Sleep(10)
            End While
        End SyncLock
        Callers.ForEach(Sub(C) C.Join())

        ' One caller wins and one loses. The queue ends empty after the dequeue race and full
        ' after the enqueue race.
        CollectionAssert.AreEquivalent({True, False}, Got)
        Assert.AreEqual(If(Dequeueing, 0, 2), Q.Count)
    End Sub

    Private Shared Sub RunLater(ByVal Action As Action)
        Dim T As New Thread(Sub()
                                Thread.Sleep(200)
                                Action()
                            End Sub)
        ' Runs in the background, so an action still pending cannot keep the test process alive.
        T.IsBackground = True
        T.Start()
    End Sub
End Class
