''' <summary>
''' Wraps an FTDIUSBPort as a byte-stream connection: it stores the line settings (baud rate, data
''' bits, parity, stop bits, flow control, RTS) plus a serial number or location, then opens and
''' configures the port in Connect. Each path that ends up connected applies the same settings,
''' subscribes to the port's DataReceived event and raises the connection-status notification.
''' Received bytes then go through the handler to OnDataRx. Outgoing data goes through Send.
''' Disconnect reports the status change first and then closes and disposes the port.
''' </summary>
Public Class FTDIUSBConnection : Inherits Communications.ByteStreamIO

    ''' <summary>
    ''' Passed to SetTimeouts together with the read timeout below, read value first and write value
    ''' second.
    ''' </summary>
    Private Const COM_WRITE_TIMEOUT As Integer = 1000
    Private Const COM_READ_TIMEOUT As Integer = 1500
    Private mReceiveBytesThreshold As Integer = 1

    Private mFTDIUSB As FTDIUSBPort
    ''' <summary>
    ''' A value of -1 means no baud rate has been given, and the parameterless Connect refuses to
    ''' open the port while it is negative.
    ''' </summary>
    Private mBaudRate As Integer = -1

    ''' <summary>
    ''' Defaults to 8 data bits, no parity, one stop bit, no flow control and RTS off; every other
    ''' constructor chains here and then overrides these.
    ''' </summary>
    Public Sub New()
        SerialNumber = Nothing
        DataBits = FTDI.Data_Bits.Eight
        Parity = FTDI.Parity.None
        StopBits = FTDI.Stop_Bits.One
        FlowControl = FTDI.Flow_Control.NONE
        EnableRTS = False
    End Sub

    ''' <summary>
    ''' Takes a port object that already exists, so nothing is opened here; settings are applied
    ''' only if that port reports it is already connected.
    ''' </summary>
    Public Sub New(ByVal USBPort As FTDIUSBPort, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits)
        Me.New()
        mFTDIUSB = USBPort
        mBaudRate = BaudRate
        Me.DataBits = DataBits
        Me.Parity = Parity
        Me.StopBits = StopBits
        Me.FlowControl = FlowControl

        ' If the port is not yet open, no handler is attached and no status event is raised; a
        ' later Connect call does both.
        If (IsConnected) Then
            mFTDIUSB.SetRTS(EnableRTS)
            mFTDIUSB.SetBaudRate(mBaudRate)
            mFTDIUSB.SetDataCharacteristics(Me.DataBits, Me.StopBits, Me.Parity)
            mFTDIUSB.SetFlowControl(FlowControl, 0, 0)
            mFTDIUSB.SetTimeouts(COM_READ_TIMEOUT, COM_WRITE_TIMEOUT)
            AddHandler mFTDIUSB.DataReceived, AddressOf mFTDIUSB_DataReceived
            OnConnectionStatusChanged(True)
        End If
    End Sub

    Public Sub New(ByVal Location As UInteger, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits)

        ' Nothing converts to the flow-control enum's default value here, and the six-argument
        ' overload stores that value.
        Me.New(Location, BaudRate, DataBits, Parity, StopBits, Nothing)

    End Sub

    ''' <summary>
    ''' Only records the settings; the device is not opened until Connect is called.
    ''' </summary>
    Public Sub New(ByVal Location As UInteger, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits, ByVal FlowControl As FTDI.Flow_Control)

        MyClass.New()

        SerialNumber = Nothing
        Me.Location = Location
        mBaudRate = BaudRate
        Me.DataBits = DataBits
        Me.Parity = Parity
        Me.StopBits = StopBits
        Me.FlowControl = FlowControl
    End Sub

    ''' <summary>
    ''' As with the location form, Nothing becomes the flow-control enum's default value.
    ''' </summary>
    Public Sub New(ByVal SerialNumber As String, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits)

        Me.New(SerialNumber, BaudRate, DataBits, Parity, StopBits, Nothing)

    End Sub

    Public Sub New(ByVal SerialNumber As String, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits, ByVal FlowControl As FTDI.Flow_Control)
        MyClass.New()

        ' Setting -1 marks the location as unused, so Connect picks the port by serial number.
        Location = -1
        Me.SerialNumber = SerialNumber
        mBaudRate = BaudRate
        Me.DataBits = DataBits
        Me.Parity = Parity
        Me.StopBits = StopBits
        Me.FlowControl = FlowControl

    End Sub

    ''' <summary>
    ''' Reports False when no port object exists yet, for example before the first Connect.
    ''' </summary>
    Public Overrides ReadOnly Property IsConnected As Boolean
        Get
            If mFTDIUSB Is Nothing Then
                Return False
            Else
                Return mFTDIUSB.IsConnected
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property BaudRate As Integer
        Get
            Return mBaudRate
        End Get
    End Property

    Public Property SerialNumber As String
    ''' <summary>
    ''' Kept as Long so -1 can mean "not set"; Connect converts it with CUInt only when no serial
    ''' number is present.
    ''' </summary>
    Public Property Location As Long
    Public Property DataBits As FTDI.Data_Bits
    Public Property Parity As FTDI.Parity
    Public Property StopBits As FTDI.Stop_Bits
    Public Property FlowControl As FTDI.Flow_Control
    Public Property EnableRTS As Boolean

    ''' <summary>
    ''' Exposes the underlying port, which is Nothing until a port is supplied or Connect creates
    ''' one.
    ''' </summary>
    Public ReadOnly Property FTDIStream As FTDIUSBPort
        Get
            Return mFTDIUSB
        End Get
    End Property

    ''' <summary>
    ''' Changes only the live port and leaves the stored baud rate untouched, so a later Connect
    ''' reapplies the stored rate. When not connected, the call does nothing.
    ''' </summary>
    Public Overrides Sub SetBaudRate(ByVal BaudRate As Integer)
        If mFTDIUSB IsNot Nothing = True AndAlso mFTDIUSB.IsConnected = True Then
            Me.mFTDIUSB.SetBaudRate(BaudRate)
        End If
    End Sub

    ''' <summary>
    ''' Returns True once the port is open and configured. If a new port fails to report connected,
    ''' the function reaches its end and returns the Boolean default, False. Exceptions while
    ''' opening are logged and give False. The two validation exceptions are thrown before the Try,
    ''' so they reach the caller.
    ''' </summary>
    Public Overrides Function Connect() As Boolean
        If mFTDIUSB IsNot Nothing = True AndAlso mFTDIUSB.IsConnected = True Then
            ' Already connected so just set values
            mFTDIUSB.SetBaudRate(mBaudRate)
            mFTDIUSB.SetDataCharacteristics(Me.DataBits, Me.StopBits, Me.Parity)
            mFTDIUSB.SetFlowControl(FlowControl, 0, 0)
            mFTDIUSB.SetTimeouts(COM_READ_TIMEOUT, COM_WRITE_TIMEOUT)
            mFTDIUSB.SetRTS(EnableRTS)
            AddHandler mFTDIUSB.DataReceived, AddressOf mFTDIUSB_DataReceived
            OnConnectionStatusChanged(True)
            Return True
        Else
            ' At least one way to find the device must be set; a null or empty serial number
            ' counts as unset.
            If (String.IsNullOrEmpty(SerialNumber) AndAlso Location < 0) Then
                Throw New InvalidOperationException("Serial Number or Location is Not Set")
            End If
            If mBaudRate < 0 Then Throw New InvalidOperationException("Baud Rate is Not Set")
            Try
                ' The serial number takes precedence. For example, with SerialNumber "" and
                ' Location 2, the port is opened through Connect(2UI).
                If (String.IsNullOrEmpty(SerialNumber)) Then
                    mFTDIUSB = New FTDIUSBPort
                    mFTDIUSB.Connect(CUInt(Location))
                Else
                    mFTDIUSB = New FTDIUSBPort
                    mFTDIUSB.Connect(SerialNumber)
                End If
                If mFTDIUSB.IsConnected Then
                    mFTDIUSB.SetBaudRate(mBaudRate)
                    mFTDIUSB.SetDataCharacteristics(Me.DataBits, Me.StopBits, Me.Parity)
                    mFTDIUSB.SetFlowControl(FlowControl, 0, 0)
                    mFTDIUSB.SetTimeouts(COM_READ_TIMEOUT, COM_WRITE_TIMEOUT)
                    mFTDIUSB.SetRTS(EnableRTS)
                    AddHandler mFTDIUSB.DataReceived, AddressOf mFTDIUSB_DataReceived
                    OnConnectionStatusChanged(True)
                    Return True
                End If
            Catch ex As Exception
                Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in FTDIUSBConnection.Connect: {0}", ex.Message)
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' The given port is only checked for null and connection state. When it is not connected, the
    ''' stored serial number or location drives the parameterless Connect, and the argument is not
    ''' stored.
    ''' </summary>
    Public Overloads Function Connect(ByVal FTDIUSB As FTDIUSBPort) As Boolean
        If FTDIUSB Is Nothing = True Then
            Return False
        Else
            If FTDIUSB.IsConnected = False Then
                Return Connect()
            Else
                Return True
            End If
        End If
    End Function

    Public Overloads Function Connect(ByVal Location As UInteger, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits) As Boolean
        Return Connect(Location, BaudRate, DataBits, Parity, StopBits, Nothing)
    End Function

    ''' <summary>
    ''' Overwrites all stored settings and clears the serial number so that the location is used,
    ''' then opens through the parameterless Connect.
    ''' </summary>
    Public Overloads Function Connect(ByVal Location As UInteger, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits, ByVal FlowControl As FTDI.Flow_Control) As Boolean

        SerialNumber = Nothing
        Me.Location = Location
        mBaudRate = BaudRate
        Me.DataBits = DataBits
        Me.Parity = Parity
        Me.StopBits = StopBits
        Me.FlowControl = FlowControl

        Return Connect()

    End Function

    Public Overloads Function Connect(ByVal SerialNumber As String, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits) As Boolean
        Return Connect(SerialNumber, BaudRate, DataBits, Parity, StopBits, Nothing)
    End Function

    Public Overloads Function Connect(ByVal SerialNumber As String, ByVal BaudRate As Integer, ByVal DataBits As FTDI.Data_Bits, _
                   ByVal Parity As FTDI.Parity, ByVal StopBits As FTDI.Stop_Bits, ByVal FlowControl As FTDI.Flow_Control) As Boolean
        ' Mirrors the location overload: the location is marked unused so that the serial number
        ' selects the device.
        Location = -1
        Me.SerialNumber = SerialNumber
        mBaudRate = BaudRate
        Me.DataBits = DataBits
        Me.Parity = Parity
        Me.StopBits = StopBits
        Me.FlowControl = FlowControl

        Return Connect()
    End Function

    Public Overrides Sub Disconnect()
        Try
            ' Listeners are told about the disconnect before the port is closed. Any exception
            ' from closing or disposing is logged and not rethrown.
            OnConnectionStatusChanged(False)
            mFTDIUSB.Disconnect()
            mFTDIUSB.Dispose()
        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in FTDIUSBConnection.Disconnect: {0}", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when Write completes without throwing. Any exception is logged and turned into
    ''' False.
    ''' </summary>
    Public Overrides Function Send(ByVal Buffer As Byte(), ByVal Size As Integer) As Boolean
        Try
            ' Pending bytes in both directions are dropped before each write, so a reply is not
            ' mixed with leftover input from an earlier exchange.
            mFTDIUSB.DiscardOutBuffer()
            mFTDIUSB.DiscardInBuffer()

            mFTDIUSB.Write(Buffer, 0, Size)

            Return True

        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in FTDISUBConnection.Send: {0}", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads exactly the count reported by the event. For example, if 5 bytes are reported, a
    ''' 5-byte buffer (indices 0 to 4) is filled and passed on with length 5.
    ''' </summary>
    Private Sub mFTDIUSB_DataReceived(sender As FTDIUSBPort, BytesReceived As UInteger)
        Try
            ' The UInteger count is converted to Integer here. A count above Integer.MaxValue
            ' makes this conversion throw, and the exception is logged by the Catch below.
            Dim ReadThresHold As Integer = BytesReceived
            If ReadThresHold > 0 Then
                ' VB array bounds are upper indices, so subtracting one gives an array of exactly
                ' ReadThresHold bytes.
                Dim buffer(ReadThresHold - 1) As Byte
                mFTDIUSB.Read(buffer, 0, ReadThresHold)

                OnDataRx(buffer, ReadThresHold)
            End If
        Catch ex As Exception
            Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in ReaderCommunication.mSerialPort_DataReceived: {0}", ex.Message)
        End Try
    End Sub
End Class
