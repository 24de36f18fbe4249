Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports NUnit.Framework
Imports RenleTro.Communications

''' <summary>
''' Drives SerialConnection and EthernetConnection against real operating-system endpoints: a socat
''' pseudo-terminal pair and a loopback TCP listener, each playing the far device.
''' </summary>
<TestFixture>
Public Class CommunicationsTests

    ''' <summary>Collects what a connection's DataRx delivers.</summary>
    Private Class RxLog
        ''' <summary>
        ''' mBytes is filled on whichever thread raises DataRx and read on the test thread, so both
        ''' sides take the lock.
        ''' </summary>
        Private ReadOnly mBytes As New List(Of Byte)
        Public Sub New(ByVal Conn As ByteStreamIO)
            AddHandler Conn.DataRx, Sub(Sender, Data, Count)
                                        SyncLock mBytes
                                            ' Only the first Count bytes are kept, because Data
                                            ' can be longer than what was received.
                                            mBytes.AddRange(Data.Take(Count))
                                        End SyncLock
                                    End Sub
        End Sub
        ''' <summary>
        ''' WaitFor polls up to 300 times at 10 ms, about three seconds, and returns as soon as
        ''' Count bytes have arrived. On timeout it returns what it has, so the comparison shows the
        ''' shortfall instead of hanging.
        ''' </summary>
        Public Function WaitFor(ByVal Count As Integer) As Byte()
            For i As Integer = 1 To 300
                SyncLock mBytes
                    If mBytes.Count >= Count Then Return mBytes.ToArray()
                End SyncLock
                Thread.Sleep(10)
            Next
            SyncLock mBytes
                Return mBytes.ToArray()
            End SyncLock
        End Function
    End Class

    ''' <summary>
    ''' A read may return fewer bytes than asked, so ReadExactly loops on the offset. For example,
    ''' asking for 3 with reads of 2 then 1 fills offsets 0–1, then offset 2. A zero or negative
    ''' return stops the loop early and yields the shorter array.
    ''' </summary>
    Private Shared Function ReadExactly(ByVal Read As Func(Of Byte(), Integer, Integer, Integer), ByVal Count As Integer) As Byte()
        Dim Buffer(Count - 1) As Byte
        Dim Got As Integer = 0
        While Got < Count
            Dim N As Integer = Read(Buffer, Got, Count - Got)
            If N <= 0 Then Exit While
            Got += N
        End While
        Return Buffer.Take(Got).ToArray()
    End Function

    <Test>
    Public Sub SerialConnection_DeliversReceivedBytesSendsAndChangesBaudRateOnTheOpenPort()
        ' A socat pty pair stands in for the reader's COM port: one end for the connection, one for the "reader".
        Dim Dir As String = Path.Combine(Path.GetTempPath(), "renletro-pty-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dir)
        ' a and b are links socat makes to its two ptys; bytes written to one end are read from
        ' the other.
        Dim PortA As String = Path.Combine(Dir, "a"), PortB As String = Path.Combine(Dir, "b")
        Dim Socat As Process = Process.Start(New ProcessStartInfo("socat",
            String.Format("pty,raw,echo=0,link={0} pty,raw,echo=0,link={1}", PortA, PortB)) With {.UseShellExecute = False})
        Try
            ' The test waits up to about five seconds (100 × 50 ms) for socat to create both
            ' links.
            For i As Integer = 1 To 100
                If File.Exists(PortA) AndAlso File.Exists(PortB) Then Exit For
                Thread.Sleep(50)
            Next

            Using Reader As New SerialPort(PortB, 115200, Parity.None, 8, StopBits.One) With {.ReadTimeout = 3000}
                Try
                    Reader.Open()
                Catch ex As IOException
                    ' When the serial port class cannot open the pty, the test is ignored rather
                    ' than failed.
                    Assert.Ignore("Mono cannot open a pty here ({0}); tests/run.sh preloads tests/RenleTro.Tests/ptyshim.c", ex.Message)
                End Try
                Dim Conn As New SerialConnection(PortA, 115200, Parity.None, 8, StopBits.One)
                Dim Rx As New RxLog(Conn)
                Assert.IsTrue(Conn.Connect())
                Assert.IsTrue(Conn.IsConnected)
                Reader.Write(New Byte() {&HFF, 1, 2, 3}, 0, 4)
                CollectionAssert.AreEqual(New Byte() {&HFF, 1, 2, 3}, Rx.WaitFor(4))

                ' With a count of 3, only the first three of the four bytes go out, so the reader
                ' must see exactly 9, 8, 7.
                Assert.IsTrue(Conn.Send(New Byte() {9, 8, 7, 6}, 3))
                CollectionAssert.AreEqual(New Byte() {9, 8, 7}, ReadExactly(AddressOf Reader.Read, 3))

                ' The speed is read back from the operating system with stty on the connection's
                ' own end, proving SetBaudRate changed the open port and not only the property.
                Conn.SetBaudRate(9600)
                Assert.AreEqual(9600, Conn.BaudRate)
                Dim Stty As Process = Process.Start(New ProcessStartInfo("stty", "-F " & PortA & " speed") With {
                    .UseShellExecute = False, .RedirectStandardOutput = True})
                Dim Speed As String = Stty.StandardOutput.ReadToEnd().Trim()
                Stty.WaitForExit()
                Assert.AreEqual("9600", Speed)

                Conn.Disconnect()
                Assert.IsFalse(Conn.IsConnected)
                ' After Disconnect, Send reports failure with False rather than throwing.
                Assert.IsFalse(Conn.Send(New Byte() {1}, 1))
            End Using
        Finally
            ' Killing socat removes the pty links; the temp directory is then deleted recursively.
            Socat.Kill()
            Socat.WaitForExit()
            Directory.Delete(Dir, True)
        End Try
    End Sub

    <Test>
    Public Sub EthernetConnection_DeliversReceivedBytesSendsAndNoticesTheRemoteClose()
        ' Port 0 lets the operating system pick a free port, which is read back from
        ' LocalEndpoint.
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim Port As Integer = DirectCast(Listener.LocalEndpoint, IPEndPoint).Port
        Try
            Dim Conn As New EthernetConnection("127.0.0.1", Port)
            Dim Rx As New RxLog(Conn)
            ' Connect returns before AcceptTcpClient runs, because the listener's backlog
            ' completes the handshake.
            Assert.IsTrue(Conn.Connect())
            Using Reader As TcpClient = Listener.AcceptTcpClient()
                Dim Stream As NetworkStream = Reader.GetStream()
                Stream.ReadTimeout = 3000
                Stream.Write(New Byte() {&HFF, 1, 2, 3}, 0, 4)
                CollectionAssert.AreEqual(New Byte() {&HFF, 1, 2, 3}, Rx.WaitFor(4))

                Assert.IsTrue(Conn.Send(New Byte() {9, 8, 7, 6}, 2))
                CollectionAssert.AreEqual(New Byte() {9, 8}, ReadExactly(AddressOf Stream.Read, 2))
            End Using
            ' Disposing the accepted client closes the far end. The connection then has about two
            ' seconds (100 × 20 ms) to notice the remote close.
            For i As Integer = 1 To 100
                If Not Conn.IsConnected Then Exit For
                Thread.Sleep(20)
            Next
            Assert.IsFalse(Conn.IsConnected)
            Assert.IsFalse(Conn.Send(New Byte() {1}, 1))
        Finally
            ' Once the listener stops, nothing accepts on the port, so the final Connect is
            ' expected to return False.
            Listener.Stop()
        End Try

        ' Nothing listens on the port any more.
        Assert.IsFalse(New EthernetConnection("127.0.0.1", Port).Connect())
    End Sub
End Class
