Imports System.IO.Ports
Imports System.Threading

Namespace Communications
    ''' <summary>
    ''' A ByteStreamIO over a serial port. A background thread reads the open port and hands every
    ''' batch of received bytes to DataRx; the port's own DataReceived event is not used, because
    ''' Mono never raises it.
    ''' </summary>
    Public Class SerialConnection
        Inherits ByteStreamIO

        Private Const COM_READ_TIMEOUT As Integer = 100
        Private Const COM_WRITE_TIMEOUT As Integer = 1000

        Private mSerialPort As SerialPort
        Private mRxThread As Thread
        Private mRxRunning As Boolean = False

        Public Sub New(ByVal ComPort As String, ByVal BaudRate As Integer, ByVal Parity As Parity, ByVal DataBits As Integer, ByVal StopBits As StopBits)
            mSerialPort = New SerialPort(ComPort, BaudRate, Parity, DataBits, StopBits)
            ' The read timeout only bounds each wait of the receive thread, so Disconnect is never
            ' held up longer than this.
            mSerialPort.ReadTimeout = COM_READ_TIMEOUT
            mSerialPort.WriteTimeout = COM_WRITE_TIMEOUT
            mBaudRate = BaudRate
        End Sub

        Public Overrides ReadOnly Property IsConnected As Boolean
            Get
                Return mSerialPort.IsOpen
            End Get
        End Property

        ''' <summary>
        ''' An open port changes its rate at once; a closed one uses the rate at the next Connect.
        ''' </summary>
        Public Overrides Sub SetBaudRate(ByVal BaudRate As Integer)
            mSerialPort.BaudRate = BaudRate
            mBaudRate = BaudRate
        End Sub

        Public Overrides Function Connect() As Boolean
            If mSerialPort.IsOpen Then Return True
            Try
                mSerialPort.Open()
            Catch ex As Exception
                Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in SerialConnection.Connect({0}): {1}", mSerialPort.PortName, ex.Message)
                Return False
            End Try

            mRxRunning = True
            mRxThread = New Thread(AddressOf RxThreadMain)
            mRxThread.Name = "Serial Rx " & mSerialPort.PortName
            mRxThread.IsBackground = True
            mRxThread.Start()
            OnConnectionStatusChanged(True)
            Return True
        End Function

        Public Overrides Sub Disconnect()
            If Not mSerialPort.IsOpen Then Return
            OnConnectionStatusChanged(False)

            ' The receive thread sees the flag after its current read times out; the port is closed
            ' only then, so no read runs on a closed port. A DataRx handler that disconnects runs on
            ' the receive thread itself and does not wait for it.
            mRxRunning = False
            If mRxThread IsNot Nothing AndAlso mRxThread IsNot Thread.CurrentThread Then mRxThread.Join()
            mRxThread = Nothing
            Try
                mSerialPort.Close()
            Catch ex As Exception
                Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in SerialConnection.Disconnect: {0}", ex.Message)
            End Try
        End Sub

        Public Overrides Function Send(ByVal Buffer As Byte(), ByVal Size As Integer) As Boolean
            Try
                mSerialPort.Write(Buffer, 0, Size)
                Return True
            Catch ex As Exception
                Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in SerialConnection.Send: {0}", ex.Message)
                Return False
            End Try
        End Function

        Private Sub RxThreadMain()
            Dim Buffer(4095) As Byte
            Do While mRxRunning
                Dim Count As Integer
                Try
                    Count = mSerialPort.Read(Buffer, 0, Buffer.Length)
                Catch ex As TimeoutException
                    Continue Do
                Catch ex As Exception
                    ' The port failed (for example the device went away); reading stops here.
                    Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in SerialConnection receive: {0}", ex.Message)
                    Exit Do
                End Try

                If Count > 0 Then
                    ' Each batch gets its own array, so a handler may keep it.
                    Dim Data(Count - 1) As Byte
                    Array.Copy(Buffer, Data, Count)
                    Try
                        OnDataRx(Data, Count)
                    Catch ex As Exception
                        Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in SerialConnection DataRx handler: {0}", ex.Message)
                    End Try
                End If
            Loop
        End Sub
    End Class
End Namespace
