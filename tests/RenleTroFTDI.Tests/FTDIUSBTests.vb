Imports System.Runtime.InteropServices
Imports System.Threading
Imports NUnit.Framework
Imports RenleTro.FTDI

''' <summary>
''' FTDIUSBPort and FTDIUSBConnection over the D2XX driver stand-in (stubs/ftd2xx). A pseudo-terminal
''' plays the reader: the stand-in opens its slave side as device RG900A01, the test works the master.
''' </summary>
<TestFixture>
Public Class FTDIUSBTests
    ''' <summary>
    ''' Tests the USB port and connection classes against a driver stub configured through the
    ''' FTD2XX_DEVICES variable, with a Linux pseudo-terminal as the reader's serial line. Setup
    ''' opens a pseudo-terminal master through libc, unlocks its slave and lists the slave path as
    ''' the first device's port. The classes under test reach that slave through the stub, while the
    ''' test reads and writes the master. DeviceSpeed opens the slave separately to read back the
    ''' line speed the connection set, and teardown closes the master.
    ''' </summary>
    Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100, O_NONBLOCK As Integer = &H800
    ''' <summary>
    ''' Linux termios speed codes, which are compared with what cfgetospeed returns.
    ''' </summary>
    Private Const B9600 As UInteger = 13, B115200 As UInteger = &H1002UI
    <DllImport("libc", EntryPoint:="open")> Private Shared Function c_open(path As String, flags As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="close")> Private Shared Function c_close(fd As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="read")> Private Shared Function c_read(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", EntryPoint:="write")> Private Shared Function c_write(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function grantpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function unlockpt(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function ptsname(fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function tcgetattr(fd As Integer, termios As Byte()) As Integer
    End Function
    <DllImport("libc")> Private Shared Function cfgetospeed(termios As Byte()) As UInteger
    End Function

    Private Master As Integer
    Private SlavePath As String

    <SetUp>
    Public Sub OpenReader()
        ' Opened non-blocking, so a read in ReadReader returns at once when nothing has arrived.
        ' O_NOCTTY keeps the terminal from becoming the test's controlling terminal.
        Master = c_open("/dev/ptmx", O_RDWR Or O_NOCTTY Or O_NONBLOCK)
        ' grantpt and unlockpt must both run before the slave can be opened. ptsname then gives
        ' the slave's path.
        grantpt(Master)
        unlockpt(Master)
        SlavePath = Marshal.PtrToStringAnsi(ptsname(Master))
        ' Two entries separated by ";". Each holds a serial number, a description, a
        ' vendor:product ID and a device path. The second device points at /dev/null.
        Environment.SetEnvironmentVariable("FTD2XX_DEVICES",
            "RG900A01|RG900 Reader|0403:A629|" & SlavePath & ";FT6001X|USB Serial Port|0403:6001|/dev/null")
    End Sub

    <TearDown>
    Public Sub CloseReader()
        c_close(Master)
    End Sub

    Private Shared Function NewConnection(SerialNumber As String) As FTDIUSBConnection
        Return New FTDIUSBConnection(SerialNumber, 115200, FTDI.Data_Bits.Eight, FTDI.Parity.None, FTDI.Stop_Bits.One)
    End Function

    Private Function ReadReader(Count As Integer) As Byte()
        Dim Got As New List(Of Byte), Buffer(255) As Byte
        ' Collects up to Count bytes for at most 3 seconds and asks only for the bytes still
        ' missing. A short result lets the comparison show what did arrive.
        Dim Deadline As Date = Now.AddSeconds(3)
        While Got.Count < Count AndAlso Now < Deadline
            Dim n As Integer = c_read(Master, Buffer, New IntPtr(Count - Got.Count)).ToInt32()
            ' A non-blocking read with nothing waiting returns -1, so the loop sleeps 10 ms and
            ' tries again.
            If n > 0 Then Got.AddRange(Buffer.Take(n)) Else Thread.Sleep(10)
        End While
        Return Got.ToArray()
    End Function

    Private Function DeviceSpeed() As UInteger
        ' Buffer for the termios structure that tcgetattr fills in. cfgetospeed reads the output
        ' speed code from it.
        Dim Termios(63) As Byte
        Dim fd As Integer = c_open(SlavePath, O_RDWR Or O_NOCTTY Or O_NONBLOCK)
        tcgetattr(fd, Termios)
        c_close(fd)
        Return cfgetospeed(Termios)
    End Function

    <Test>
    Public Sub DeviceListHoldsTheAttachedDevices()
        Dim Devices As List(Of FTDI.DeviceInfo) = Nothing
        Assert.IsTrue(FTDIUSBPort.GetDeviceList(Devices))
        ' The devices come back in the order the variable lists them.
        Assert.AreEqual({"RG900A01", "FT6001X"}, Devices.Select(Function(d) d.SerialNumber).ToArray())

        Dim Found As FTDI.DeviceInfo = Nothing
        ' VIDPID_GEMINI200 matches the first entry's ID, and the description search finds the
        ' second device. A search with no match leaves Found as Nothing.
        Assert.IsTrue(FTDIUSBPort.FindByID(FTDIUSBPort.VIDPID_GEMINI200, Found))
        Assert.AreEqual("RG900 Reader", Found.Description)
        Assert.IsTrue(FTDIUSBPort.FindByDescription("USB Serial Port", Found))
        Assert.AreEqual(FTDIUSBPort.DEFAULT_VIDPID_FTDI, Found.ID)
        Assert.IsFalse(FTDIUSBPort.FindByID(FTDIUSBPort.VIDPID_DP120, Found))
        Assert.IsNull(Found)
    End Sub

    <Test>
    Public Sub ConnectionSendsAndReceivesBytes()
        Dim Connection As FTDIUSBConnection = NewConnection("RG900A01")
        Dim Received As New List(Of Byte), Arrived As New ManualResetEvent(False)
        ' DataRx passes a buffer and the count of its valid bytes, and it may fire more than once
        ' for three bytes. So the bytes are gathered under a lock until all of them have come.
        AddHandler Connection.DataRx, Sub(sender, Data, Count)
                                          SyncLock Received
                                              Received.AddRange(Data.Take(Count))
                                              If Received.Count >= 3 Then Arrived.Set()
                                          End SyncLock
                                      End Sub
        Assert.IsTrue(Connection.Connect())
        Try
            ' A count of 3 sends only the first three of the four bytes.
            Assert.IsTrue(Connection.Send(New Byte() {&HFF, 1, 2, 3}, 3))
            Assert.AreEqual(New Byte() {&HFF, 1, 2}, ReadReader(3))

            c_write(Master, New Byte() {&H10, &H20, &H30}, New IntPtr(3))
            Assert.IsTrue(Arrived.WaitOne(3000), "DataRx not raised")
            SyncLock Received
                Assert.AreEqual(New Byte() {&H10, &H20, &H30}, Received.ToArray())
            End SyncLock
        Finally
            ' Runs even when an assertion fails, so the connection is closed whatever the outcome.
            Connection.Disconnect()
        End Try
        Assert.IsFalse(Connection.IsConnected)
    End Sub

    <Test>
    Public Sub BaudRateReachesTheDevice()
        Dim Connection As FTDIUSBConnection = NewConnection("RG900A01")
        Assert.IsTrue(Connection.Connect())
        Try
            ' NewConnection's 115200 is already on the line after Connect. SetBaudRate then
            ' changes it to 9600.
            Assert.AreEqual(B115200, DeviceSpeed())
            Connection.SetBaudRate(9600)
            Assert.AreEqual(B9600, DeviceSpeed())
        Finally
            Connection.Disconnect()
        End Try
    End Sub

    <Test>
    Public Sub UnknownSerialNumberDoesNotConnect()
        Dim Connection As FTDIUSBConnection = NewConnection("NOSUCH01")
        Assert.IsFalse(Connection.Connect())
        Assert.IsFalse(Connection.IsConnected)
        ' The stream keeps the driver's status code from the failed open.
        Assert.AreEqual(FTDI.StatusCode.DEVICE_NOT_FOUND, Connection.FTDIStream.LastStatusCode)
        Assert.IsFalse(FTDIUSBPort.IsDeviceConnectedBySerialNumber("NOSUCH01"))
    End Sub
End Class
