Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

''' <summary>
''' Handle-based layer over the FTDI D2XX driver API (ftd2xx.dll on Windows, libftd2xx.so under
''' Mono through RenleTroFTDI.dll.config). Every function hands on to one driver call and returns
''' its FT_STATUS as a StatusCode; handles are the driver's FT_HANDLE values.
''' </summary>
Public Class FTDI
    ''' <summary>
    ''' Library name handed to the platform loader for every D2XX entry point below; the loader
    ''' resolves it to the platform's actual driver library.
    ''' </summary>
    Private Const D2XX As String = "ftd2xx"
    ''' <summary>
    ''' Library name for FTID_GetChipIDFromHandle only, which lives outside the D2XX library.
    ''' </summary>
    Private Const CHIPID As String = "FTChipID"
    ''' <summary>
    ''' Flag for FT_OpenEx saying its first argument is a serial-number string; FT_OpenBySerial
    ''' passes it.
    ''' </summary>
    Private Const FT_OPEN_BY_SERIAL_NUMBER As UInt32 = 1
    ''' <summary>
    ''' Flag for FT_OpenEx saying its first argument is a location ID carried in the pointer-sized
    ''' slot; FT_OpenByLocation passes it.
    ''' </summary>
    Private Const FT_OPEN_BY_LOCATION As UInt32 = 4
    ''' <summary>
    ''' Receive-character bit of an event mask; SetEventNotification tests it to decide whether the
    ''' managed queue watcher should watch a handle.
    ''' </summary>
    Private Const FT_EVENT_RXCHAR As UInt32 = 1

    ''' <summary>Serializes receive-queue queries of the poll threads and the event watcher.</summary>
    Public Shared LockObject As New Object

#Region "Types"
    ''' <summary>FT_STATUS.</summary>
    Public Enum StatusCode
        ''' <summary>
        ''' Members rely on implicit numbering, so their order must follow the driver's status
        ''' numbers exactly: driver results are returned as these values unchanged, and GetChipID
        ''' casts 0 to 5 straight into them.
        ''' </summary>
        OK = 0
        INVALID_HANDLE
        DEVICE_NOT_FOUND
        DEVICE_NOT_OPENED
        IO_ERROR
        INSUFFICIENT_RESOURCES
        INVALID_PARAMETER
        INVALID_BAUD_RATE
        DEVICE_NOT_OPENED_FOR_ERASE
        DEVICE_NOT_OPENED_FOR_WRITE
        FAILED_TO_WRITE_DEVICE
        EEPROM_READ_FAILED
        EEPROM_WRITE_FAILED
        EEPROM_ERASE_FAILED
        EEPROM_NOT_PRESENT
        EEPROM_NOT_PROGRAMMED
        INVALID_ARGS
        NOT_SUPPORTED
        OTHER_ERROR
        DEVICE_LIST_NOT_READY
    End Enum

    ''' <summary>
    ''' The underlying Byte value goes to FT_SetDataCharacteristics as the word length unchanged.
    ''' </summary>
    Public Enum Data_Bits As Byte
        Seven = 7
        Eight = 8
    End Enum

    ''' <summary>
    ''' Byte values go to FT_SetDataCharacteristics unchanged, so One is 0, not 1.
    ''' </summary>
    Public Enum Stop_Bits As Byte
        One = 0
        Two = 2
    End Enum

    Public Enum Parity As Byte
        None = 0
        Odd = 1
        Even = 2
        Mark = 3
        Space = 4
    End Enum

    ''' <summary>
    ''' UInt16 values passed straight to FT_SetFlowControl as its flow-control argument.
    ''' </summary>
    Public Enum Flow_Control As UInt16
        NONE = 0
        RTS_CTS = &H100
        DTR_DSR = &H200
        XON_XOFF = &H400
    End Enum

    ''' <summary>FT_DEVICE.</summary>
    Public Enum ChipType
        ''' <summary>
        ''' GetDeviceInfo turns the driver's type number into this enum with a plain cast, so each
        ''' member's position must match the driver's numbering; a number past FT_X_SERIES comes
        ''' back as an unnamed enum value, with no error.
        ''' </summary>
        FT_BM = 0
        FT_AM
        FT_100AX
        UNKNOWN
        FT_2232C
        FT_232R
        FT_2232H
        FT_4232H
        FT_232H
        FT_X_SERIES
    End Enum

    ''' <summary>
    ''' One entry of GetDeviceList's output, holding just the ID, description and serial; flags,
    ''' location and handle from the driver are dropped.
    ''' </summary>
    Public Class DeviceInfo
        ''' <summary>VID &lt;&lt; 16 Or PID.</summary>
        Public Property ID As UInt32
        Public Property Description As String
        Public Property SerialNumber As String
    End Class
#End Region

#Region "Driver entry points"
    ''' <summary>
    ''' Each declaration below marshals to the same-named D2XX export unless EntryPoint says
    ''' otherwise; StatusCode comes back as the raw driver integer.
    ''' </summary>
    <DllImport(D2XX)> Private Shared Function FT_Rescan() As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_Reload(VID As UInt16, PID As UInt16) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_CreateDeviceInfoList(ByRef NumDevs As UInt32) As StatusCode
    End Function
    ''' <summary>
    ''' SerialNumber and Description are caller-owned buffers the driver fills with NUL-terminated
    ''' ASCII; callers here size them 16 and 64 bytes.
    ''' </summary>
    <DllImport(D2XX)> Private Shared Function FT_GetDeviceInfoDetail(Index As UInt32, ByRef Flags As UInt32, ByRef Type As UInt32, ByRef ID As UInt32,
            ByRef LocID As UInt32, SerialNumber As Byte(), Description As Byte(), ByRef ftHandle As IntPtr) As StatusCode
    End Function
    ''' <summary>
    ''' Two managed declarations share the FT_OpenEx export because its first argument is either a
    ''' string or a number, depending on the flag.
    ''' </summary>
    <DllImport(D2XX, EntryPoint:="FT_OpenEx")> Private Shared Function FT_OpenBySerial(<MarshalAs(UnmanagedType.LPStr)> SerialNumber As String, Flags As UInt32, ByRef ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX, EntryPoint:="FT_OpenEx")> Private Shared Function FT_OpenByLocation(Location As IntPtr, Flags As UInt32, ByRef ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_Close(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_Read(ftHandle As IntPtr, Buffer As Byte(), BytesToRead As UInt32, ByRef BytesRead As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_Write(ftHandle As IntPtr, Buffer As Byte(), BytesToWrite As UInt32, ByRef BytesWritten As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetBaudRate(ftHandle As IntPtr, BaudRate As Int32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetDataCharacteristics(ftHandle As IntPtr, WordLength As Byte, StopBits As Byte, Parity As Byte) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetFlowControl(ftHandle As IntPtr, FlowControl As UInt16, Xon As Byte, Xoff As Byte) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_Purge(ftHandle As IntPtr, Mask As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetQueueStatus(ftHandle As IntPtr, ByRef RxBytes As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetStatus(ftHandle As IntPtr, ByRef RxBytes As UInt32, ByRef TxBytes As UInt32, ByRef EventDWord As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetEventNotification(ftHandle As IntPtr, EventMask As UInt32, EventHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_CyclePort(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetComPortNumber(ftHandle As IntPtr, ByRef ComPort As Int32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetDeviceInfo(ftHandle As IntPtr, ByRef Type As UInt32, ByRef ID As UInt32, SerialNumber As Byte(), Description As Byte(), Dummy As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetDriverVersion(ftHandle As IntPtr, ByRef Version As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetLatencyTimer(ftHandle As IntPtr, ByRef Latency As Byte) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetLatencyTimer(ftHandle As IntPtr, Latency As Byte) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetModemStatus(ftHandle As IntPtr, ByRef Status As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_GetBitMode(ftHandle As IntPtr, ByRef Pins As Byte) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_ResetDevice(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_ResetPort(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_RestartInTask(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_StopInTask(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetDeadmanTimeout(ftHandle As IntPtr, Timeout As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetDtr(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_ClrDtr(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetRts(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_ClrRts(ftHandle As IntPtr) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetUSBParameters(ftHandle As IntPtr, InTransferSize As UInt32, OutTransferSize As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetResetPipeRetryCount(ftHandle As IntPtr, Count As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_SetTimeouts(ftHandle As IntPtr, ReadTimeout As UInt32, WriteTimeout As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_EE_UASize(ftHandle As IntPtr, ByRef Size As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_EE_UARead(ftHandle As IntPtr, Buffer As Byte(), Length As UInt32, ByRef BytesRead As UInt32) As StatusCode
    End Function
    <DllImport(D2XX)> Private Shared Function FT_EE_UAWrite(ftHandle As IntPtr, Buffer As Byte(), Length As UInt32) As StatusCode
    End Function
    ' FTDI's separate FTChipID library; its status codes 0-5 have the FT_STATUS meanings.
    <DllImport(CHIPID)> Private Shared Function FTID_GetChipIDFromHandle(ftHandle As IntPtr, ByRef ChipID As UInt32) As UInt32
    End Function
#End Region

#Region "Device list and open/close"
    ''' <summary>
    ''' This and the other one-line public wrappers return the driver status unchanged, with no
    ''' checks or conversion.
    ''' </summary>
    Public Shared Function Rescan() As StatusCode
        Return FT_Rescan()
    End Function

    Public Shared Function Reload(VID As UInt16, PID As UInt16) As StatusCode
        Return FT_Reload(VID, PID)
    End Function

    ''' <summary>
    ''' Builds the driver's device list and reports its size; GetDeviceList reads that list, so this
    ''' call must come first.
    ''' </summary>
    Public Shared Function GetNumberOfDevices(ByRef NumDevices As UInt32) As StatusCode
        Return FT_CreateDeviceInfoList(NumDevices)
    End Function

    ''' <summary>Fills every element of Devices from the list the last GetNumberOfDevices built.</summary>
    Public Shared Function GetDeviceList(Devices As DeviceInfo()) As StatusCode
        ' Devices must be sized by the caller, usually to GetNumberOfDevices' count, because the
        ' loop queries one driver index per element; an empty array returns OK without calling the
        ' driver.
        For Index As Integer = 0 To Devices.Length - 1
            Dim Flags, Type, ID, LocID As UInt32
            Dim Handle As IntPtr
            ' New buffers per index, so a shorter string never keeps leftover bytes from the
            ' previous device.
            Dim Serial(15) As Byte, Description(63) As Byte
            Dim Status As StatusCode = FT_GetDeviceInfoDetail(CUInt(Index), Flags, Type, ID, LocID, Serial, Description, Handle)
            ' The first failing index ends the loop: earlier elements are already filled, later
            ' ones keep whatever the caller put there.
            If Status <> StatusCode.OK Then Return Status
            Devices(Index) = New DeviceInfo With {.ID = ID, .Description = CString(Description), .SerialNumber = CString(Serial)}
        Next
        Return StatusCode.OK
    End Function

    Public Shared Function OpenByLocation(Location As UInt32, ByRef ftHandle As IntPtr) As StatusCode
        ' The handle starts at zero before the open call.
        ftHandle = IntPtr.Zero
        ' The unsigned location is widened to Long before building the IntPtr so a value above
        ' Int32.MaxValue isn't read as negative; on a 32-bit process such a value makes the IntPtr
        ' constructor throw OverflowException.
        Return FT_OpenByLocation(New IntPtr(CLng(Location)), FT_OPEN_BY_LOCATION, ftHandle)
    End Function

    Public Shared Function OpenBySerialNumber(SerialNumber As String, ByRef ftHandle As IntPtr) As StatusCode
        ftHandle = IntPtr.Zero
        Return FT_OpenBySerial(SerialNumber, FT_OPEN_BY_SERIAL_NUMBER, ftHandle)
    End Function

    Public Shared Function Close(ftHandle As IntPtr) As StatusCode
        ' Unregistering under the lock the watcher thread holds while enumerating mRxWatch keeps
        ' the dictionary from changing mid-enumeration (which would throw there), and the handle
        ' stops being polled before it is closed.
        SyncLock LockObject
            mRxWatch.Remove(ftHandle)
        End SyncLock
        Return FT_Close(ftHandle)
    End Function
#End Region

#Region "Receive event"
    ''' <summary>
    ''' Per-handle state for the managed receive watcher: Signal is the caller's event, LastCount
    ''' the queue size at the previous poll, QuietLoops the polls since the last Set.
    ''' </summary>
    Private Class RxWatch
        Public Signal As AutoResetEvent
        Public LastCount As UInt32
        Public QuietLoops As Integer
    End Class

    ''' <summary>
    ''' Keyed by driver handle; every access happens under LockObject because the watcher thread
    ''' enumerates it.
    ''' </summary>
    Private Shared ReadOnly mRxWatch As New Dictionary(Of IntPtr, RxWatch)
    ''' <summary>
    ''' Created once, on the first registration, and never stopped; being a background thread it
    ''' doesn't keep the process alive.
    ''' </summary>
    Private Shared mRxWatchThread As Thread

    ''' <summary>
    ''' Sets EventHandle when a condition of EventMask occurs (1 = FT_EVENT_RXCHAR). On Windows the
    ''' driver sets the event itself. D2XX elsewhere takes a pthread condition structure, which a
    ''' managed AutoResetEvent cannot give, so there this layer watches the receive queue every few
    ''' milliseconds and sets the event when characters arrive (and again while they stay unread).
    ''' </summary>
    Public Shared Function SetEventNotification(ftHandle As IntPtr, EventMask As UInt32, EventHandle As AutoResetEvent) As StatusCode
        ' On Windows the raw event handle goes to the driver and nothing is added to mRxWatch, so
        ' the watcher thread is never started there.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Return FT_SetEventNotification(ftHandle, EventMask, EventHandle.SafeWaitHandle.DangerousGetHandle())
        End If
        Dim Status As StatusCode
        Dim Queued As UInt32
        SyncLock LockObject
            ' Asking for the queue status first rejects a bad handle with the driver's status
            ' before anything is registered.
            Status = FT_GetQueueStatus(ftHandle, Queued)
            If Status <> StatusCode.OK Then Return Status
            ' Removing the old entry first means registering again replaces the watch, and a mask
            ' without the receive bit, or a missing event, simply unregisters.
            mRxWatch.Remove(ftHandle)
            If (EventMask And FT_EVENT_RXCHAR) <> 0 AndAlso EventHandle IsNot Nothing Then
                mRxWatch(ftHandle) = New RxWatch With {.Signal = EventHandle}
                If mRxWatchThread Is Nothing Then
                    mRxWatchThread = New Thread(AddressOf WatchRxQueues) With {.IsBackground = True, .Name = "FTDI Rx Watch"}
                    mRxWatchThread.Start()
                End If
            End If
        End SyncLock
        Return Status
    End Function

    Private Shared Sub WatchRxQueues()
        Do
            ' Polls every 5 ms plus the time spent querying, so a waiter can see data up to a few
            ' milliseconds after it arrives.
            Thread.Sleep(5)
            SyncLock LockObject
                For Each Entry As KeyValuePair(Of IntPtr, RxWatch) In mRxWatch
                    Dim Queued As UInt32
                    Dim Watch As RxWatch = Entry.Value
                    ' Signals when the queue is non-empty and either changed since the last poll
                    ' or has gone 20 quiet polls. Example: 0 then 12 bytes signals at once; if 12
                    ' stays unread, QuietLoops counts up, and on the 20th quiet poll (about 100 ms
                    ' later) it signals again and restarts the count.
                    If FT_GetQueueStatus(Entry.Key, Queued) = StatusCode.OK AndAlso Queued > 0 AndAlso
                       (Queued <> Watch.LastCount OrElse Watch.QuietLoops >= 20) Then
                        Watch.Signal.Set()
                        Watch.QuietLoops = 0
                    Else
                        Watch.QuietLoops += 1
                    End If
                    ' Stored on every poll, whatever the branch, so the next poll compares against
                    ' the latest count.
                    Watch.LastCount = Queued
                Next
            End SyncLock
        Loop
    End Sub
#End Region

#Region "Transfer and line settings"
    Public Shared Function Read(ftHandle As IntPtr, Buffer As Byte(), BytesToRead As UInt32, ByRef BytesRead As UInt32) As StatusCode
        Return FT_Read(ftHandle, Buffer, BytesToRead, BytesRead)
    End Function

    Public Shared Function Write(ftHandle As IntPtr, Buffer As Byte(), BytesToWrite As Integer, ByRef BytesWritten As UInt32) As StatusCode
        ' CUInt throws OverflowException for a negative count rather than passing a wrapped size
        ' to the driver.
        Return FT_Write(ftHandle, Buffer, CUInt(BytesToWrite), BytesWritten)
    End Function

    Public Shared Function GetRxBytesAvailable(ftHandle As IntPtr, ByRef RxBytes As UInt32) As StatusCode
        Return FT_GetQueueStatus(ftHandle, RxBytes)
    End Function

    Public Shared Function GetTxBytesWaiting(ftHandle As IntPtr, ByRef TxBytes As UInt32) As StatusCode
        Dim RxBytes, EventDWord As UInt32
        ' FT_GetStatus reports three values at once; only the transmit count is kept here, and
        ' GetEventType below keeps only the event word.
        Return FT_GetStatus(ftHandle, RxBytes, TxBytes, EventDWord)
    End Function

    Public Shared Function GetEventType(ftHandle As IntPtr, ByRef EventType As UInt32) As StatusCode
        Dim RxBytes, TxBytes As UInt32
        Return FT_GetStatus(ftHandle, RxBytes, TxBytes, EventType)
    End Function

    ''' <summary>Mask 1 purges the receive buffer, 2 the transmit buffer.</summary>
    Public Shared Function Purge(ftHandle As IntPtr, Mask As UInt32) As StatusCode
        Return FT_Purge(ftHandle, Mask)
    End Function

    Public Shared Function SetBaudRate(ftHandle As IntPtr, BaudRate As Integer) As StatusCode
        Return FT_SetBaudRate(ftHandle, BaudRate)
    End Function

    Public Shared Function SetDataCharacteristics(ftHandle As IntPtr, DataBits As Data_Bits, StopBits As Stop_Bits, Parity As Parity) As StatusCode
        Return FT_SetDataCharacteristics(ftHandle, DataBits, StopBits, Parity)
    End Function

    Public Shared Function SetFlowControl(ftHandle As IntPtr, FlowControl As Flow_Control, Xon As Byte, Xoff As Byte) As StatusCode
        Return FT_SetFlowControl(ftHandle, FlowControl, Xon, Xoff)
    End Function

    Public Shared Function SetTimeouts(ftHandle As IntPtr, ReadTimeout As UInt32, WriteTimeout As UInt32) As StatusCode
        Return FT_SetTimeouts(ftHandle, ReadTimeout, WriteTimeout)
    End Function

    Public Shared Function SetDTR(ftHandle As IntPtr, Enable As Boolean) As StatusCode
        ' One Boolean chooses between the driver's separate set and clear entry points; SetRTS
        ' below works the same way.
        Return If(Enable, FT_SetDtr(ftHandle), FT_ClrDtr(ftHandle))
    End Function

    Public Shared Function SetRTS(ftHandle As IntPtr, Enable As Boolean) As StatusCode
        Return If(Enable, FT_SetRts(ftHandle), FT_ClrRts(ftHandle))
    End Function

    Public Shared Function GetLatency(ftHandle As IntPtr, ByRef Latency As Byte) As StatusCode
        Return FT_GetLatencyTimer(ftHandle, Latency)
    End Function

    Public Shared Function SetLatency(ftHandle As IntPtr, Latency As Byte) As StatusCode
        Return FT_SetLatencyTimer(ftHandle, Latency)
    End Function

    ''' <summary>Line status is the second byte of the driver's modem status word.</summary>
    Public Shared Function GetLineStatus(ftHandle As IntPtr, ByRef LineStatus As Byte) As StatusCode
        Dim Status As UInt32
        Dim Result As StatusCode = FT_GetModemStatus(ftHandle, Status)
        ' Bits 8 to 15 of the modem word become the line status. Example: a word of &H6130 gives
        ' &H61 here, while GetModemStatus gives &H30. The shift runs whatever status the driver
        ' returned.
        LineStatus = CByte((Status >> 8) And &HFF)
        Return Result
    End Function

    Public Shared Function GetModemStatus(ftHandle As IntPtr, ByRef ModemStatus As Byte) As StatusCode
        Dim Status As UInt32
        Dim Result As StatusCode = FT_GetModemStatus(ftHandle, Status)
        ModemStatus = CByte(Status And &HFF)
        Return Result
    End Function

    Public Shared Function GetPinStates(ftHandle As IntPtr, ByRef BitMode As Byte) As StatusCode
        Return FT_GetBitMode(ftHandle, BitMode)
    End Function

    Public Shared Function SetDeadmanTimeout(ftHandle As IntPtr, DeadmanTimeout As UInt32) As StatusCode
        Return FT_SetDeadmanTimeout(ftHandle, DeadmanTimeout)
    End Function

    Public Shared Function InTransferSize(ftHandle As IntPtr, TransferSize As UInt32) As StatusCode
        ' The one size is passed as both the in and the out transfer size.
        Return FT_SetUSBParameters(ftHandle, TransferSize, TransferSize)
    End Function

    Public Shared Function SetResetPipeRetryCount(ftHandle As IntPtr, RetryCount As UInt32) As StatusCode
        Return FT_SetResetPipeRetryCount(ftHandle, RetryCount)
    End Function
#End Region

#Region "Device"
    Public Shared Function CyclePort(ftHandle As IntPtr) As StatusCode
        Return FT_CyclePort(ftHandle)
    End Function

    Public Shared Function ResetDevice(ftHandle As IntPtr) As StatusCode
        Return FT_ResetDevice(ftHandle)
    End Function

    Public Shared Function ResetPort(ftHandle As IntPtr) As StatusCode
        Return FT_ResetPort(ftHandle)
    End Function

    Public Shared Function RestartInTask(ftHandle As IntPtr) As StatusCode
        Return FT_RestartInTask(ftHandle)
    End Function

    Public Shared Function StopInTask(ftHandle As IntPtr) As StatusCode
        Return FT_StopInTask(ftHandle)
    End Function

    ''' <summary>"COMn", or an empty string when the driver assigned no COM port.</summary>
    Public Shared Function GetCOMPort(ftHandle As IntPtr, ByRef COMPort As String) As StatusCode
        ' Starting at -1 means a number the driver leaves untouched or reports as negative yields
        ' an empty string; 3 gives "COM3".
        Dim Number As Int32 = -1
        Dim Status As StatusCode = FT_GetComPortNumber(ftHandle, Number)
        COMPort = If(Number >= 0, "COM" & Number, "")
        Return Status
    End Function

    Public Shared Function GetDescription(ftHandle As IntPtr, ByRef Description As String) As StatusCode
        Dim Serial As String = Nothing
        ' Uses the shared GetDeviceInfo helper and keeps only the description; the other outputs
        ' go to a local or to Nothing.
        Return GetDeviceInfo(ftHandle, Nothing, Nothing, Serial, Description)
    End Function

    Public Shared Function GetSerialNumber(ftHandle As IntPtr, ByRef SerialNumber As String) As StatusCode
        Dim Description As String = Nothing
        Return GetDeviceInfo(ftHandle, Nothing, Nothing, SerialNumber, Description)
    End Function

    Public Shared Function GetDeviceID(ftHandle As IntPtr, ByRef DeviceID As UInt32) As StatusCode
        Return GetDeviceInfo(ftHandle, Nothing, DeviceID, Nothing, Nothing)
    End Function

    Public Shared Function GetDeviceType(ftHandle As IntPtr, ByRef DeviceType As ChipType) As StatusCode
        Return GetDeviceInfo(ftHandle, DeviceType, Nothing, Nothing, Nothing)
    End Function

    Private Shared Function GetDeviceInfo(ftHandle As IntPtr, ByRef DeviceType As ChipType, ByRef DeviceID As UInt32, ByRef SerialNumber As String, ByRef Description As String) As StatusCode
        Dim Type As UInt32
        Dim Serial(15) As Byte, Desc(63) As Byte
        ' The last argument is passed as zero.
        Dim Status As StatusCode = FT_GetDeviceInfo(ftHandle, Type, DeviceID, Serial, Desc, IntPtr.Zero)
        ' The outputs are set only on success; on failure the caller's variables keep their
        ' previous values.
        If Status = StatusCode.OK Then
            DeviceType = CType(Type, ChipType)
            SerialNumber = CString(Serial)
            Description = CString(Desc)
        End If
        Return Status
    End Function

    Public Shared Function GetChipID(ftHandle As IntPtr, ByRef ChipID As UInt32) As StatusCode
        Dim Result As UInt32 = FTID_GetChipIDFromHandle(ftHandle, ChipID)
        ' Results 0 to 5 are cast straight to StatusCode; any other result, such as 7, becomes
        ' OTHER_ERROR.
        Return If(Result <= 5, CType(Result, StatusCode), StatusCode.OTHER_ERROR)
    End Function

    Public Shared Function GetDriverVersion(ftHandle As IntPtr, ByRef DriverVersion As UInt32) As StatusCode
        Return FT_GetDriverVersion(ftHandle, DriverVersion)
    End Function
#End Region

#Region "EEPROM user area"
    Public Shared Function EEUserAreaSize(ftHandle As IntPtr, ByRef Size As UInt32) As StatusCode
        Return FT_EE_UASize(ftHandle, Size)
    End Function

    Public Shared Function EEReadUserArea(ftHandle As IntPtr, Buffer As Byte(), ByRef BytesRead As UInt32) As StatusCode
        ' The whole buffer length is requested, so callers size Buffer themselves, e.g. from
        ' EEUserAreaSize; BytesRead may be smaller.
        Return FT_EE_UARead(ftHandle, Buffer, CUInt(Buffer.Length), BytesRead)
    End Function

    Public Shared Function EEWriteUserArea(ftHandle As IntPtr, Buffer As Byte()) As StatusCode
        ' Writes exactly Buffer.Length bytes.
        Return FT_EE_UAWrite(ftHandle, Buffer, CUInt(Buffer.Length))
    End Function
#End Region

    ''' <summary>The text of a NUL-terminated byte buffer the driver filled.</summary>
    Private Shared Function CString(Buffer As Byte()) As String
        ' The text ends at the first zero byte, or at the end of the buffer when there is none.
        ' Example: bytes 65, 66, 0, 67 give "AB".
        Dim Length As Integer = Array.IndexOf(Buffer, CByte(0))
        Return Encoding.ASCII.GetString(Buffer, 0, If(Length < 0, Buffer.Length, Length))
    End Function
End Class
