Imports System.Net.Sockets
Imports System.Threading

Namespace Communications
    ''' <summary>
    ''' A ByteStreamIO over a TCP connection to a host and port. A background thread receives and
    ''' hands every batch of bytes to DataRx. When the remote end closes, the connection closes too.
    ''' BaudRate has no meaning here; SetBaudRate only stores the value.
    ''' </summary>
    Public Class EthernetConnection
        Inherits ByteStreamIO

        Private Const CONNECT_TIMEOUT As Integer = 3000

        Private mIPAddress As String
        Private mPort As Integer
        Private mSocket As Socket
        Private mRxThread As Thread

        Public Sub New(ByVal IPAddress As String, ByVal Port As Integer)
            mIPAddress = IPAddress
            mPort = Port
        End Sub

        Public Overrides ReadOnly Property IsConnected As Boolean
            Get
                Dim Sock As Socket = mSocket
                Return Sock IsNot Nothing AndAlso Sock.Connected
            End Get
        End Property

        Public Overrides Function Connect() As Boolean
            If IsConnected Then Return True
            Dim Sock As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Try
                ' SocketConnect closes the socket itself when the connect fails or times out.
                If Not SocketConnect(Sock, mIPAddress, mPort, CONNECT_TIMEOUT) Then Return False
            Catch ex As Exception
                Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in EthernetConnection.Connect({0}:{1}): {2}", mIPAddress, mPort, ex.Message)
                Sock.Close()
                Return False
            End Try

            mSocket = Sock
            mRxThread = New Thread(AddressOf RxThreadMain)
            mRxThread.Name = "Ethernet Rx " & mIPAddress & ":" & mPort
            mRxThread.IsBackground = True
            mRxThread.Start(Sock)
            OnConnectionStatusChanged(True)
            Return True
        End Function

        Public Overrides Sub Disconnect()
            Dim Sock As Socket = mSocket
            If Sock Is Nothing Then Return
            mSocket = Nothing
            OnConnectionStatusChanged(False)

            ' Closing the socket ends the receive thread's pending Receive.
            Try
                Sock.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
            End Try
            Sock.Close()
            If mRxThread IsNot Nothing AndAlso mRxThread IsNot Thread.CurrentThread Then mRxThread.Join()
            mRxThread = Nothing
        End Sub

        Public Overrides Function Send(ByVal Buffer As Byte(), ByVal Size As Integer) As Boolean
            Dim Sock As Socket = mSocket
            If Sock Is Nothing Then Return False
            Try
                Sock.Send(Buffer, 0, Size, SocketFlags.None)
                Return True
            Catch ex As Exception
                Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in EthernetConnection.Send: {0}", ex.Message)
                Return False
            End Try
        End Function

        Private Sub RxThreadMain(ByVal State As Object)
            Dim Sock As Socket = DirectCast(State, Socket)
            Dim Buffer(4095) As Byte
            Do
                Dim Count As Integer
                Try
                    Count = Sock.Receive(Buffer)
                Catch ex As Exception
                    ' A socket closed by Disconnect ends up here as well.
                    Count = 0
                End Try

                If Count <= 0 Then
                    ' The remote end closed (or the socket failed) while still connected: drop the
                    ' connection so IsConnected turns False.
                    If mSocket Is Sock Then
                        mSocket = Nothing
                        Sock.Close()
                        OnConnectionStatusChanged(False)
                    End If
                    Exit Do
                End If

                Dim Data(Count - 1) As Byte
                Array.Copy(Buffer, Data, Count)
                Try
                    OnDataRx(Data, Count)
                Catch ex As Exception
                    Logger.AppLogger.LogMsg(Logger.LogLevel.Error, "Exception in EthernetConnection DataRx handler: {0}", ex.Message)
                End Try
            Loop
        End Sub
    End Class
End Namespace
