Namespace Communications
    ''' <summary>
    ''' Base for a byte stream transport (serial port, FTDI USB, TCP). Received bytes are handed to
    ''' the DataRx event as they arrive.
    ''' </summary>
    Public MustInherit Class ByteStreamIO
        Implements IDisposable

        Public Delegate Sub DataRxDelegate(ByVal sender As ByteStreamIO, ByVal Data As Byte(), ByVal Count As Integer)
        Public Delegate Sub ConnectionStatusChangedDelegate(ByVal sender As ByteStreamIO, ByVal IsConnected As Boolean)

        Public Event DataRx As DataRxDelegate
        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate

        Protected mBaudRate As Integer = 0

        Public MustOverride ReadOnly Property IsConnected As Boolean

        Public Overridable ReadOnly Property BaudRate As Integer
            Get
                Return mBaudRate
            End Get
        End Property

        Public Overridable Sub SetBaudRate(ByVal BaudRate As Integer)
            mBaudRate = BaudRate
        End Sub

        Public MustOverride Function Connect() As Boolean
        Public MustOverride Sub Disconnect()

        ''' <summary>Sends the first Size bytes of Buffer; False when the stream is not connected or the send fails.</summary>
        Public MustOverride Function Send(ByVal Buffer As Byte(), ByVal Size As Integer) As Boolean

        Protected Sub OnDataRx(ByVal Buffer As Byte(), ByVal Count As Integer)
            RaiseEvent DataRx(Me, Buffer, Count)
        End Sub

        Protected Sub OnConnectionStatusChanged(ByVal IsConnected As Boolean)
            RaiseEvent ConnectionStatusChanged(Me, IsConnected)
        End Sub

        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            If IsConnected Then Disconnect()
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
