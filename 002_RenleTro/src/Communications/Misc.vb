' Helpers for raw TCP sockets and for splitting strings. The three SocketConnect overloads all end
' up in the EndPoint version. A host string is first parsed as an IP literal or else resolved
' through DNS, then wrapped in an IPEndPoint and connected with a bounded wait. A failed timed
' connect closes the socket, so callers need a fresh Socket before retrying. SetKeepAlive packs
' keep-alive timings into the buffer read by the KeepAliveValues I/O control, and StringSplit cuts
' a string on a multi-character separator.
Option Strict On
Option Explicit On

Imports System.Net
Imports System.Net.Sockets

Namespace Communications
    Public Module Misc

        Public Function SocketConnect(ByRef NewSocket As Socket, RemoteEP As EndPoint, Optional Timeout_ms As Integer = 1000) As Boolean

            Dim IsConnected As Boolean = False
            Dim ConnectResult As IAsyncResult = NewSocket.BeginConnect(RemoteEP, Nothing, Nothing)
            If ConnectResult IsNot Nothing Then
                ' BeginConnect does not block, so waiting on its handle caps the connect time at
                ' Timeout_ms. The socket must also report Connected, so a wait that ends because
                ' the connection was refused still counts as a failure.
                If (ConnectResult.AsyncWaitHandle.WaitOne(Timeout_ms, False) And NewSocket.Connected) Then
                    ' EndConnect completes the asynchronous operation and rethrows any error that
                    ' it recorded.
                    NewSocket.EndConnect(ConnectResult)
                    IsConnected = True
                Else

                    ' A timed-out or refused attempt closes the socket, and the Socket object
                    ' cannot be reused afterwards.
                    NewSocket.Close()
                End If
            Else

                NewSocket.Close()
            End If

            Return IsConnected

        End Function

        Public Function SocketConnect(ByRef NewSocket As Socket, Address As IPAddress, Port As Integer, Optional Timeout_ms As Integer = 1000) As Boolean

            Dim RemoteEP As IPEndPoint = New IPEndPoint(Address, Port)
            Return SocketConnect(NewSocket, DirectCast(RemoteEP, EndPoint), Timeout_ms)

        End Function

        Public Function SocketConnect(ByRef NewSocket As Socket, Host As String, Port As Integer, Optional Timeout_ms As Integer = 1000) As Boolean

            Dim ipAddress As IPAddress = Nothing
            Try
                ' Parse throws on anything that is not an IP literal; the exception is swallowed
                ' so ipAddress stays Nothing and the name falls through to DNS resolution.
                ipAddress = IPAddress.Parse(Host)
            Catch ex As Exception

            End Try

            If ipAddress Is Nothing Then
                ' Careful, GetHostAddresses is very slow.
                Dim addressList As IPAddress() = Dns.GetHostAddresses(Host)

                If addressList IsNot Nothing AndAlso addressList.Length > 0 Then
                    ' Only the first resolved address is tried, whatever its address family.
                    ipAddress = addressList(0)
                End If
            End If

            If ipAddress IsNot Nothing Then
                Return SocketConnect(NewSocket, ipAddress, Port, Timeout_ms)
            Else
                ' An empty DNS result returns False without closing the socket, unlike the timeout
                ' path.
                Return False
            End If
        End Function

        Public Sub SetKeepAlive(Sock As Socket, Timeout_ms As UInt32, Interval_ms As UInt32)

            ' Twelve bytes hold three UInt32 values from BitConverter in the machine's byte order:
            ' the on/off flag, the idle time before the first probe, and the interval between
            ' probes.
            Dim KeepAlive As Byte() = New Byte(11) {}
            Dim OnOff As UInt32

            ' Pack byte[] (three UINT32).
            If Timeout_ms <> 0 And Interval_ms <> 0 Then
                ' Keep-alive is switched on only when both times are non-zero; for example, (5000,
                ' 0) sends OnOff = 0 and turns it off.
                OnOff = 1
            Else
                OnOff = 0
            End If

            Array.Copy(BitConverter.GetBytes(OnOff), 0, KeepAlive, 0, 4)
            Array.Copy(BitConverter.GetBytes(Timeout_ms), 0, KeepAlive, 4, 4)
            Array.Copy(BitConverter.GetBytes(Interval_ms), 0, KeepAlive, 8, 4)

            Dim ReturnedByteArray As Byte() = New Byte(3) {}
            Dim ControlConstant As IOControlCode = IOControlCode.KeepAliveValues
            Sock.IOControl(ControlConstant, KeepAlive, ReturnedByteArray)

        End Sub

        ''' <summary>
        ''' The separator is matched as a whole substring and empty pieces are kept: "a,,b" split on
        ''' "," gives {"a", "", "b"}, and "a," gives {"a", ""}. Null or empty input returns Nothing,
        ''' and an empty separator returns the whole string as one element.
        ''' </summary>
        Public Function StringSplit(thisString As String, separator As String) As String()

            If String.IsNullOrEmpty(thisString) Then
                Return Nothing
            End If

            If String.IsNullOrEmpty(separator) Then
                Return {thisString}
            End If

            Dim splitStringList As New List(Of String)

            Dim iSource As Integer = 0

            Dim iSeparator As Integer = thisString.IndexOf(separator, iSource)
            Do Until iSeparator = -1
                Dim len = iSeparator - iSource
                splitStringList.Add(thisString.Substring(iSource, len))

                ' Searching resumes after the whole separator, so matches never overlap: "aaa"
                ' split on "aa" gives {"", "a"}.
                iSource = iSeparator + separator.Length
                iSeparator = thisString.IndexOf(separator, iSource)
            Loop

            ' Get ending string.
            Dim len2 = thisString.Length - iSource
            splitStringList.Add(thisString.Substring(iSource, len2))

            ' The tail piece is always added, so Count is at least one and the upper bound Count -
            ' 1 is never negative.
            Dim splitStringArray(splitStringList.Count - 1) As String
            For idx As Integer = 0 To splitStringList.Count - 1 Step +1
                splitStringArray(idx) = splitStringList(idx).ToString
            Next

            Return splitStringArray

        End Function

    End Module

End Namespace
