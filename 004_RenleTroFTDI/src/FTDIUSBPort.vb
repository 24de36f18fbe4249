Imports System.Threading
Imports RenleTro
Imports RenleTro.Utility

Public Class FTDIUSBPort
    Implements IDisposable

#Region "Constants"
    ''' <summary>
    ''' IDs are packed as VID &lt;&lt; 16 Or PID, the same form FindByID compares against
    ''' DeviceInfo.ID and Reload(UInt32) splits.
    ''' </summary>
    Public Const VIDPID_DP120 As UInt32 = &H403A628
    Public Const VIDPID_GEMINI200 As UInt32 = &H403A629
    Public Const DEFAULT_VIDPID_FTDI As UInt32 = &H4036001
    Private Const RXPOLLSLEEP_ms As Integer = 5
#End Region

#Region "Properties"
    ' Last FTDI automation function return value.
    Private mFTDIStatus As FTDI.StatusCode
    ''' <summary>
    ''' Each instance driver call stores its result here, so read this straight after the call
    ''' of interest. Shared methods and the poll thread leave it unchanged.
    ''' </summary>
    Public ReadOnly Property LastStatusCode() As FTDI.StatusCode
        Get
            Return mFTDIStatus
        End Get
    End Property

    ' FTDI USB device FT_Handle
    Private mftHandle As IntPtr = IntPtr.Zero
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return mftHandle <> IntPtr.Zero
        End Get
    End Property

    ' Poll thread, raises an event whenever data is detected.
    Private mPollThread As Thread

    ''' <summary>
    ''' Set only by Connect. IsConnected reads the handle instead.
    ''' </summary>
    Private mConnectionStatus As Boolean = False

    Private mShutdownRequested As Boolean = False

    Private mRxCharsReceivedEvent As AutoResetEvent

    ''' <summary>
    ''' DataReceived fires only when at least this many bytes are queued. Nothing in this class
    ''' changes it from 1.
    ''' </summary>
    Private mReceiveBytesThreshold As Integer = 1

    ReadOnly Property BytesToRead() As Integer
        Get
            If Not IsConnected Then
                Throw New InvalidOperationException("Port_not_open")
            End If
            Dim NumRxBytes As UInt32 = 0
            ' A failed query is not thrown; its status is left in LastStatusCode.
            mFTDIStatus = FTDI.GetRxBytesAvailable(mftHandle, NumRxBytes)
            Return NumRxBytes
        End Get
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' RxBytes is the queue size when it was checked. More bytes may have arrived by the time
    ''' the handler calls Read.
    ''' </summary>
    Public Delegate Sub DataRecievedDelegate(sender As FTDIUSBPort, RxBytes As UInt32)

    Public Event DataReceived As DataRecievedDelegate

    Private Sub onDataReceived(numBytes As UInt32)
        RaiseEvent DataReceived(Me, numBytes)
    End Sub
#End Region

#Region "FTDI Driver Device Enumeration Methods"
    ''' <summary>
    ''' OTHER_ERROR is only the value a caller sees if it passes a variable and the driver call
    ''' never assigns it. This line always assigns it.
    ''' </summary>
    Public Shared Function Rescan(Optional ByRef StatusCode As FTDI.StatusCode = FTDI.StatusCode.OTHER_ERROR) As Boolean
        StatusCode = FTDI.Rescan()
        Return StatusCode = FTDI.StatusCode.OK
    End Function

    Public Shared Function Reload(VIDPID As UInt32, Optional ByRef StatusCode As FTDI.StatusCode = FTDI.StatusCode.OTHER_ERROR) As Boolean
        ' The packed value holds the VID in the upper 16 bits and the PID in the lower 16. For
        ' example, &H4036001 gives VID &H0403 and PID &H6001.
        Dim VID As UInt16 = VIDPID >> 16
        Dim PID As UInt16 = VIDPID And &HFFFF
        Return Reload(VID, PID, StatusCode)
    End Function

    Public Shared Function Reload(VID As UInt16, PID As UInt16, Optional ByRef StatusCode As FTDI.StatusCode = FTDI.StatusCode.OTHER_ERROR) As Boolean
        StatusCode = FTDI.Reload(VID, PID)
        Return StatusCode = FTDI.StatusCode.OK
    End Function

    ''' <summary>
    ''' AttachedCount is left unchanged when the driver call fails.
    ''' </summary>
    Public Shared Function GetNumberAttachedDevices(ByRef AttachedCount As UInt32, Optional ByRef StatusCode As FTDI.StatusCode = FTDI.StatusCode.OK) As Boolean
        Dim success As Boolean = False

        Dim NewAttachedCount As UInt32
        StatusCode = FTDI.GetNumberOfDevices(NewAttachedCount)
        If StatusCode = FTDI.StatusCode.OK Then
            AttachedCount = NewAttachedCount
            success = True
        End If
        Return success
    End Function

    ''' <summary>
    ''' DeviceList is always replaced with a new list, even on failure. It returns False with an
    ''' empty list when enumeration succeeds but no device is attached, so StatusCode is needed
    ''' to tell the two cases apart.
    ''' </summary>
    Public Shared Function GetDeviceList(ByRef DeviceList As List(Of FTDI.DeviceInfo), Optional ByRef StatusCode As FTDI.StatusCode = FTDI.StatusCode.OK) As Boolean
        Dim success As Boolean = False

        Dim devices As FTDI.DeviceInfo()
        DeviceList = New List(Of FTDI.DeviceInfo)
        Dim AttachedCount As UInt32
        If GetNumberAttachedDevices(AttachedCount, StatusCode) AndAlso AttachedCount > 0 Then
            ' The array is sized from the count just read, so one entry is passed for each
            ' attached device.
            ReDim devices(0 To AttachedCount - 1)
            StatusCode = FTDI.GetDeviceList(devices)
            If StatusCode = FTDI.StatusCode.OK Then
                DeviceList.AddRange(devices)
                success = True
            End If
        End If
        Return success
    End Function

    ''' <summary>
    ''' Each call enumerates all devices again. The first match wins, and False is returned both
    ''' when nothing matches and when enumeration fails.
    ''' </summary>
    Public Shared Function FindByID(USB_VID_PID As UInt32, ByRef Device As FTDI.DeviceInfo) As Boolean
        Dim devices As New List(Of FTDI.DeviceInfo)
        Device = Nothing
        Dim StatusCode As FTDI.StatusCode = FTDI.StatusCode.OK
        If GetDeviceList(devices, StatusCode) AndAlso devices.Count > 0 Then
            For Each deviceInfo As FTDI.DeviceInfo In devices
                If deviceInfo.ID = USB_VID_PID Then
                    Device = deviceInfo
                    Exit For
                End If
            Next
        End If
        Return Device IsNot Nothing
    End Function

    Public Shared Function FindByDescription(USB_Description As String, ByRef Device As FTDI.DeviceInfo) As Boolean
        Dim devices As New List(Of FTDI.DeviceInfo)
        Device = Nothing
        Dim StatusCode As FTDI.StatusCode = FTDI.StatusCode.OK
        If GetDeviceList(devices, StatusCode) AndAlso devices.Count > 0 Then
            For Each deviceInfo As FTDI.DeviceInfo In devices
                If deviceInfo.Description = USB_Description Then
                    Device = deviceInfo
                    Exit For
                End If
            Next
        End If
        Return Device IsNot Nothing
    End Function

    Public Shared Function FindBySerialNumber(SerialNumber As String, ByRef Device As FTDI.DeviceInfo) As Boolean
        Dim devices As New List(Of FTDI.DeviceInfo)
        Device = Nothing
        Dim StatusCode As FTDI.StatusCode = FTDI.StatusCode.OK
        If GetDeviceList(devices, StatusCode) AndAlso devices.Count > 0 Then
            For Each deviceInfo As FTDI.DeviceInfo In devices
                If deviceInfo.SerialNumber = SerialNumber Then
                    Device = deviceInfo
                    Exit For
                End If
            Next
        End If
        Return Device IsNot Nothing
    End Function

    Public Shared Function IsDeviceConnectedBySerialNumber(SerialNumber As String) As Boolean
        ' Nothing is passed for the ByRef argument, so the found DeviceInfo is discarded and
        ' only the Boolean result is kept.
        Return FindBySerialNumber(SerialNumber, Nothing)
    End Function
#End Region

#Region "FTDI Driver Connection Methods"
    Public Sub Connect(Location As UInt32)
        ' Success here is judged by a non-zero handle, while the serial number overload judges
        ' by the returned status. The poll thread starts only on success.
        mFTDIStatus = FTDI.OpenByLocation(Location, mftHandle)
        mConnectionStatus = mftHandle <> IntPtr.Zero

        If mConnectionStatus = True Then
            mRxCharsReceivedEvent = New AutoResetEvent(False)
            ' The driver signals mRxCharsReceivedEvent, which wakes RxBytesPoll. The event is
            ' created before the thread starts, so the poll loop never waits on Nothing.
            FTDI.SetEventNotification(mftHandle, CUInt(1), mRxCharsReceivedEvent)

            ' Create Rx poll thread and start it
            mPollThread = New Thread(New ThreadStart(AddressOf RxBytesPoll))
            ' The name identifies this thread in debuggers and thread dumps.
            mPollThread.Name = "USB Rx Poll"
            ' A new Thread is a foreground thread by default, so this poll thread keeps the
            ' process alive until Disconnect or Dispose aborts it.
            mPollThread.Start()
        End If
    End Sub

    Public Sub Connect(SerialNumber As String)
        mFTDIStatus = FTDI.OpenBySerialNumber(SerialNumber, mftHandle)
        mConnectionStatus = mFTDIStatus = FTDI.StatusCode.OK

        If mConnectionStatus = True Then
            mRxCharsReceivedEvent = New AutoResetEvent(False)
            FTDI.SetEventNotification(mftHandle, CUInt(1), mRxCharsReceivedEvent)

            ' Create Rx poll thread and start it
            mPollThread = New Thread(New ThreadStart(AddressOf RxBytesPoll))
            mPollThread.Name = "USB Rx Poll"
            mPollThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' The thread is stopped before the handle is closed, so the poll loop does not query a
    ''' closed handle while shutdown proceeds.
    ''' </summary>
    Sub Disconnect()
        mShutdownRequested = True
        If mPollThread IsNot Nothing AndAlso mPollThread.IsAlive Then
            ' Abort ends the thread even while it is blocked in WaitOne, so Disconnect does
            ' not wait up to two seconds for the timeout. It may also interrupt a DataReceived
            ' handler that is running.
            mPollThread.Abort()
            mPollThread.Join()
        End If
        FTDI.Close(mftHandle)
        If mRxCharsReceivedEvent IsNot Nothing Then
            mRxCharsReceivedEvent.Close()
            mRxCharsReceivedEvent = Nothing
        End If
        mftHandle = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' Neither purge method checks IsConnected, and neither returns a result. The outcome is
    ''' only in LastStatusCode.
    ''' </summary>
    Sub DiscardOutBuffer()
        mFTDIStatus = FTDI.Purge(mftHandle, 2)
    End Sub

    Sub DiscardInBuffer()
        mFTDIStatus = FTDI.Purge(mftHandle, 1)
    End Sub

    Function SetBaudRate(BaudRate As Integer) As Boolean
        mFTDIStatus = FTDI.SetBaudRate(mftHandle, BaudRate)
        Return mFTDIStatus = FTDI.StatusCode.OK
    End Function

    Function SetDataCharacteristics(dataBits As FTDI.Data_Bits, stopBits As FTDI.Stop_Bits, parity As FTDI.Parity) As Boolean
        mFTDIStatus = FTDI.SetDataCharacteristics(mftHandle, dataBits, stopBits, parity)
        Return mFTDIStatus = FTDI.StatusCode.OK
    End Function

    Function SetFlowControl(flowControl As FTDI.Flow_Control, Xon As Byte, Xoff As Byte) As Boolean
        mFTDIStatus = FTDI.SetFlowControl(mftHandle, flowControl, Xon, Xoff)
        Return mFTDIStatus = FTDI.StatusCode.OK
    End Function

    Sub Write(text As String)
        Dim BytesToWrite As Byte()
        Dim BytesWritten As UInt32

        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            If text Is Nothing Then
                Throw New ArgumentNullException("text")
            Else
                If text.Length <> 0 Then
                    ' Encoding.ASCII replaces every character above 127 with "?", so only
                    ' 7-bit text reaches the device unchanged. An empty string sends nothing.
                    BytesToWrite = System.Text.Encoding.ASCII.GetBytes(text)
                    ' The number of bytes actually written is not returned. Only
                    ' LastStatusCode shows whether the write succeeded.
                    mFTDIStatus = FTDI.Write(mftHandle, BytesToWrite, BytesToWrite.Length, BytesWritten)
                End If
            End If
        End If
    End Sub

    Sub Write(buffer() As Byte, offset As Integer, count As Integer)
        Dim BytesWritten As UInt32

        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer", "ArgumentNull_Buffer")
            Else
                If offset < 0 Then
                    Throw New ArgumentOutOfRangeException("offset", "ArgumentOutOfRange_NeedNonNegNumRequired")
                Else
                    If count < 0 Then
                        Throw New ArgumentOutOfRangeException("count", "ArgumentOutOfRange_NeedNonNegNumRequired")
                    Else
                        ' Written as a subtraction, so offset + count cannot overflow Integer.
                        ' With a 10-byte buffer, offset 8 and count 3 fails, because 10 - 8 =
                        ' 2 < 3.
                        If buffer.Length - offset < count Then
                            Throw New ArgumentException("Argument_InvalidOffLen")
                        Else
                            ' An empty buffer sends nothing. A non-empty buffer with count 0
                            ' still makes a driver call.
                            If buffer.Length <> 0 Then
                                ' The driver write starts at index 0, so the requested range
                                ' is taken out first. With offset 2 and count 3, bytes 2 to 4
                                ' are sent.
                                buffer = ArrayEx.GetSubset(buffer, offset, count)
                                mFTDIStatus = FTDI.Write(mftHandle, buffer, count, BytesWritten)
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This never waits for data: with nothing queued it returns 0 at once. It reads at most
    ''' min(queued, count) bytes, so the driver read is never asked for more than is already
    ''' available.
    ''' </summary>
    Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
        Dim RxBytesAvailable, BytesToRead, BytesRead As UInt32

        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            If buffer Is Nothing Then
                Throw New ArgumentNullException("buffer", "ArgumentNull_Buffer")
            Else
                If offset < 0 Then
                    Throw New ArgumentOutOfRangeException("offset", "ArgumentOutOfRange_NeedNonNegNumRequired")
                Else
                    If count < 0 Then
                        Throw New ArgumentOutOfRangeException("count", "ArgumentOutOfRange_NeedNonNegNumRequired")
                    Else
                        If buffer.Length - offset < count Then
                            Throw New ArgumentException("Argument_InvalidOffLen")
                        Else
                            BytesToRead = 0
                            mFTDIStatus = FTDI.GetRxBytesAvailable(mftHandle, RxBytesAvailable)

                            If RxBytesAvailable >= 1 Then
                                ' For example, 10 bytes queued with count 4 reads 4, leaving 6
                                ' in the driver queue for the next call.
                                BytesToRead = Math.Min(RxBytesAvailable, CUInt(count))
                                Dim RxBuf(0 To BytesToRead - 1) As Byte

                                mFTDIStatus = FTDI.Read(mftHandle, RxBuf, BytesToRead, BytesRead)

                                If mFTDIStatus = FTDI.StatusCode.OK Then
                                    ' Copy to the provided array
                                    Array.Copy(RxBuf, 0, buffer, offset, BytesRead)
                                Else
                                    BytesRead = 0
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return BytesRead
    End Function
#End Region

#Region "Native FTDI Driver Methods"

#Region "Driver Device Methods"
    ' Cycles the device USB Port by putting the port into hibernate and then back into operational using Suspend/Resume.
    ' If the port is not an FT200 device then it will automatically close the ftHandle!
    ' If the port is an FT200 device then the ftHandle will remain open, however the device must be re-configured.
    Function CyclePort() As Boolean
        ' Every device method follows the same rule: it throws InvalidOperationException when
        ' no handle is open. Driver failures are reported only as False plus LastStatusCode.
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.CyclePort(mftHandle)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets a COM Port Name string, e.g. COM4, from the interface device.
    Function GetCOMPort(ByRef COMPort As String) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetCOMPort(mftHandle, COMPort)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the device description, this is only set at device creation.
    Function GetDescription(ByRef Description As String) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetDescription(mftHandle, Description)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the device ID, comprising type, VID, PID and Revision (FT232B and later devices only).
    Function GetDeviceID(ByRef DeviceID As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetDeviceID(mftHandle, DeviceID)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Get CPU chip ID number
    Function GetChipID(ByRef ChipID As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetChipID(mftHandle, ChipID)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the Device Type
    Function GetDeviceType(ByRef DeviceType As FTDI.ChipType) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetDeviceType(mftHandle, DeviceType)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the device driver version number. This number will be in the lowest 3 bytes of the 4 byte return code.
    Function GetDriverVersion(ByRef DriverVersion As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetDriverVersion(mftHandle, DriverVersion)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the event type that has been set in a previous call to SetEventNotification.
    Function GetEventType(ByRef EventType As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetEventType(mftHandle, EventType)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the current Latency Timer value.
    Function GetLatency(ByRef Latency As Byte) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetLatency(mftHandle, Latency)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the line status register current value.
    Function GetLineStatus(ByRef LineStatus As Byte) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetLineStatus(mftHandle, LineStatus)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the current modem status register value.
    Function GetModemStatus(ByRef ModemStatus As Byte) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetModemStatus(mftHandle, ModemStatus)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the instantaneous values of the data bus pins on the interface device, refer to FT_SetBitMode for bit mapping.
    Function GetPinStates(ByRef BitMode As Byte) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetPinStates(mftHandle, BitMode)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the device serial number.
    Function GetSerialNumber(ByRef SerialNumber As String) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetSerialNumber(mftHandle, SerialNumber)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Gets the number of valid character bytes waiting in the device transmit queue.
    Function GetTxBytesWaiting(ByRef TxQueue As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.GetTxBytesWaiting(mftHandle, TxQueue)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Resets the device.
    Function ResetDevice() As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.ResetDevice(mftHandle)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Sends a reset command to the device port.
    Function ResetPort() As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.ResetPort(mftHandle)
        End If
        Return mFTDIStatus = FTDI.StatusCode.OK
    End Function

    ' Sets the Suspend State variable to true.
    ' When resuming from hibernate, if the Suspend State variable is true then the SendXOff state variable will be set to true.
    Function RestartInTask() As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.RestartInTask(mftHandle)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Sets the driver deadman timeout value.
    Function SetDeadmanTimeout(DeadmanTimeout As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.SetDeadmanTimeout(mftHandle, DeadmanTimeout)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Operates only if the interface hardware supports Data Terminal Ready (DTR) operation.
    ' Sets or clears the device DTR output line.
    Function SetDTR(Enable As Boolean) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.SetDTR(mftHandle, Enable)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Sets the IN USB transfer size.
    Function SetInTransferSize(TransferSize As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.InTransferSize(mftHandle, TransferSize)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Sets the current Latency Timer.
    ' A call to SetLatency requires an endpoint operation so there is an impact on USB bandwidth if SetLatency is called frequently.
    Function SetLatency(Latency As Byte) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            ' Latency is a single byte, which limits values to 0 to 255.
            mFTDIStatus = FTDI.SetLatency(mftHandle, Latency)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Sets the retry count for resets when a USB endpoint does not respond to a transfer request in the time set by SetTimeouts.
    Function SetResetPipeRetryCount(ResetPipeRetryCount As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.SetResetPipeRetryCount(mftHandle, ResetPipeRetryCount)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Operates only if the interface hardware supports Request To Send (RTS) operation.
    ' Sets or clears the device RTS output line.
    Function SetRTS(Enable As Boolean) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.SetRTS(mftHandle, Enable)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Sets the device read and write timeouts.
    ' The ReadTimeout and WriteTimeout parameters are specified in milliseconds.
    Function SetTimeouts(ReadTimeout As UInt32, WriteTimeout As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.SetTimeouts(mftHandle, ReadTimeout, WriteTimeout)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' Stops the driver issuing USB In requests.
    Function StopInTask() As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.StopInTask(mftHandle)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' This function returns the user area size in bytes (128 bytes in total for the AT93C46 device).
    Function GetEEPROMUserAreaSize(ByRef UASize As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            mFTDIStatus = FTDI.EEUserAreaSize(mftHandle, UASize)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' This function reads the EEPROM user area and returns the data in UserAreaDataBuffer.
    ' The size of UserAreaDataBuffer should be at least 128 bytes to store entire data content.
    ' The amount of data returned is passed back in variable numBytesRead.
    Function ReadEEPROMUserArea(ByRef UserAreaDataBuffer() As Byte, ByRef numBytesRead As UInt32) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            ' The driver fills the caller's buffer and numBytesRead. A buffer smaller than the
            ' user area size from GetEEPROMUserAreaSize may not hold the whole area.
            mFTDIStatus = FTDI.EEReadUserArea(mftHandle, UserAreaDataBuffer, numBytesRead)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

    ' This function writes UserAreaDataBuffer to the user area of the EEPROM.
    Function WriteEEPROMUserArea(ByRef UserAreaDataBuffer() As Byte) As Boolean
        If Not IsConnected Then
            Throw New InvalidOperationException("Port_not_open")
        Else
            ' The whole buffer is written, so its length decides how much of the user area is
            ' changed.
            mFTDIStatus = FTDI.EEWriteUserArea(mftHandle, UserAreaDataBuffer)
            Return mFTDIStatus = FTDI.StatusCode.OK
        End If
    End Function

#End Region
#End Region

#Region "Thread Methods"

    Private Sub RxBytesPoll()
        Dim RxBytesAvailable As UInt32 = 0
        Dim status As FTDI.StatusCode = FTDI.StatusCode.OK
        ' The flag is cleared when the thread starts, so a later Connect after Disconnect runs
        ' the loop again. Disconnect sets it before aborting, and the loop checks it after
        ' every wait.
        mShutdownRequested = False

        While Not mShutdownRequested
            ' The 2000 ms timeout makes the loop recheck the shutdown flag at least every two
            ' seconds even when no receive event arrives. Passing False means no
            ' synchronization context is exited while waiting.
            If mRxCharsReceivedEvent.WaitOne(2000, False) Then
                ' The queue query is serialized with any other code that locks
                ' FTDI.LockObject. The result goes into a local status, so the poll thread
                ' never changes LastStatusCode.
                SyncLock FTDI.LockObject
                    status = FTDI.GetRxBytesAvailable(mftHandle, RxBytesAvailable)
                End SyncLock
                ' A failed query or a queue below mReceiveBytesThreshold raises nothing and is
                ' not reported. The loop simply waits for the next signal.
                If status = FTDI.StatusCode.OK AndAlso RxBytesAvailable >= mReceiveBytesThreshold Then
                    ' DataReceived is raised on the poll thread, not the caller's thread.
                    ' Handlers that touch UI objects must marshal back themselves, and a slow
                    ' handler delays the next check.
                    onDataReceived(RxBytesAvailable)
                End If
            End If
        End While
    End Sub
#End Region

#Region "IDisposable Implementation"
    Private disposedValue As Boolean = False
    ''' <summary>
    ''' The port is closed only through Dispose. There is no finalizer, so an undisposed
    ''' instance leaves its handle and poll thread running.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Disconnect()
            End If
        End If
        ' Once set, further Dispose calls do nothing, so Disconnect runs at most once through
        ' Dispose.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' With no finalizer declared, this only matters for subclasses that add one.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
