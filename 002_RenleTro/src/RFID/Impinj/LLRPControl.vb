Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports RenleTro.Logger
Imports RenleTro.Threading
Imports RenleTro.Utility

Namespace RFID.Impinj
''' <summary>
''' Controls an Impinj reader over LLRP 1.0.1 (TCP port 5084). Like M5eControl, the public calls
''' only store settings or queue a CtrlEventId; all reader I/O and every event is raised from
''' ThreadMain, so handlers run on that thread and not on the UI thread.
''' The control connects (and reconnects after the link drops), and EnableRead runs one ROSpec with
''' an AccessSpec that reads each tag's TID; the reports are collected with GET_REPORT while reading.
''' </summary>
Public Class LLRPControl
    Inherits ThreadManager

#Region "Delegates and Events"
    ''' <summary>
    ''' ConnectionStatusChangedDelegate carries no sender, unlike the other two delegates, so a
    ''' handler serving several controls cannot tell which one changed.
    ''' </summary>
    Public Delegate Sub ConnectionStatusChangedDelegate(ByVal IsConnected As Boolean)
    Public Delegate Sub StatusChangeDelegate(ByVal sender As LLRPControl, ByVal Status As CtrlState)
    Public Delegate Sub TagObservedDelegate(ByVal sender As Object, ByVal TagActivity As ArrayList)

    ''' <summary>
    ''' Raised on the worker thread on real transitions only: True once Connect has finished the
    ''' whole setup, False from Disconnect when a live connection is dropped.
    ''' </summary>
    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
    Public Event StatusChange As StatusChangeDelegate
    ''' <summary>Raised once per report that holds tags; the elements are TagActivity.</summary>
    Public Event TagsObserved As TagObservedDelegate
#End Region

#Region "Public Enumerations and Classes"
    ''' <summary>
    ''' States raised through StatusChange. Initializing comes on the first attempt of an outage.
    ''' Faulted comes once per failed outage and on each exception in ThreadMain. Idle follows a
    ''' connect with no inventory wanted, or a DisableRead. Running follows a successful
    ''' START_ROSPEC or a repeated EnableRead. Stopped comes when ThreadMain leaves its loop.
    ''' </summary>
    Public Enum CtrlState
        Idle
        Initializing
        Running
        Stopped
        Faulted
    End Enum

    ''' <summary>
    ''' ProcessEvent acts on these two values. An EnableRead while reading only repeats Running, so
    ''' a changed setting needs a DisableRead first.
    ''' </summary>
    Public Enum CtrlEventId
        EnableRead
        DisableRead
    End Enum

    ''' <summary>
    ''' The Gen2 air settings. The values are those the reader takes: ReaderMode is the ModeIndex of
    ''' C1G2RFControl (the reader's mode identifiers), Session goes into C1G2SingulationControl, and
    ''' SearchMode into Impinj's InventorySearchMode custom parameter.
    ''' </summary>
    Public Class RFIDMode
        ''' <summary>
        ''' BuildROSpec sends the numeric value unchanged as the UShort ModeIndex of C1G2RFControl,
        ''' and nothing here checks it against the reader's capabilities.
        ''' </summary>
        Public Enum RFIDModeIdentifier
            MaxThroughput = 0
            HybridMode = 1
            DenseReader_M4 = 2
            DenseReader_M8 = 3
            MaxMiller = 4
            AutoSet = 1000
            AutoSet_Statid = 1002
            AutoSet_Static_Fast = 1003
            AutoSet_Static_DRM = 1004
        End Enum

        ''' <summary>
        ''' BuildROSpec sends this as a UShort in the vendor custom parameter of the inventory
        ''' command.
        ''' </summary>
        Public Enum RFIDSearchMode
            Reader_Selected = 0
            Single_Target = 1
            Dual_Target = 2
            Single_Target_With_Suppression = 3
        End Enum

        ''' <summary>
        ''' BuildROSpec shifts the value six bits left into the top two bits of the singulation
        ''' byte, so Session2 becomes &amp;H80.
        ''' </summary>
        Public Enum RFIDSession
            Session0 = 0
            Session1 = 1
            Session2 = 2
            Session3 = 3
        End Enum

        ''' <summary>
        ''' These defaults apply until SetRFIDConfig replaces the whole object.
        ''' </summary>
        Public ReaderMode As RFIDModeIdentifier = RFIDModeIdentifier.AutoSet
        Public SearchMode As RFIDSearchMode = RFIDSearchMode.Single_Target
        Public Session As RFIDSession = RFIDSession.Session1
    End Class

    ''' <summary>One tag seen in a report, with the TID memory bank the AccessSpec read.</summary>
    Public Class TagActivity
        ''' <summary>
        ''' Holds the array that HandleReport built for this one tag.
        ''' </summary>
        Private mTID As Byte()

        Friend Sub New(ByVal TID As Byte())
            mTID = TID
        End Sub

        ''' <summary>The TID as upper-case hex without separators.</summary>
        Public Function SerializedTIDString() As String
            ' For example, bytes &H0A, &H1B give "0A-1B" from BitConverter and "0A1B" once the
            ' dashes are removed.
            Return BitConverter.ToString(mTID).Replace("-", "")
        End Function
    End Class
#End Region

#Region "Constants"
    ''' <summary>
    ''' Used when the constructor's address has no ":port" suffix.
    ''' </summary>
    Public Const DEFAULT_PORT As Integer = 5084

    ''' <summary>
    ''' SendMessage shifts this ten bits left into the header, and ReceiveMessage masks those bits
    ''' off again with &amp;H3FF.
    ''' </summary>
    Private Const LLRP_VERSION As Integer = 1              ' 1.0.1
    ''' <summary>
    ''' Transact expects the response at type + 10, so GET_READER_CAPABILITIES 1 is answered by 11
    ''' and ADD_ROSPEC 20 by 30. CLOSE_CONNECTION is the exception, answered by type 4, and so is
    ''' the custom message, answered with its own type.
    ''' </summary>
    Private Const MSG_GET_READER_CAPABILITIES As Integer = 1
    Private Const MSG_SET_READER_CONFIG As Integer = 3
    Private Const MSG_CLOSE_CONNECTION_RESPONSE As Integer = 4
    Private Const MSG_CLOSE_CONNECTION As Integer = 14
    Private Const MSG_ADD_ROSPEC As Integer = 20
    Private Const MSG_DELETE_ROSPEC As Integer = 21
    Private Const MSG_START_ROSPEC As Integer = 22
    Private Const MSG_STOP_ROSPEC As Integer = 23
    Private Const MSG_ENABLE_ROSPEC As Integer = 24
    Private Const MSG_ADD_ACCESSSPEC As Integer = 40
    Private Const MSG_DELETE_ACCESSSPEC As Integer = 41
    Private Const MSG_ENABLE_ACCESSSPEC As Integer = 42
    Private Const MSG_GET_REPORT As Integer = 60
    Private Const MSG_RO_ACCESS_REPORT As Integer = 61
    Private Const MSG_KEEPALIVE As Integer = 62
    Private Const MSG_READER_EVENT_NOTIFICATION As Integer = 63
    Private Const MSG_KEEPALIVE_ACK As Integer = 72
    Private Const MSG_ERROR_MESSAGE As Integer = 100
    Private Const MSG_CUSTOM_MESSAGE As Integer = 1023

    ''' <summary>
    ''' Matched against the 10-bit TLV type that ParseParams extracts, and written by Param into the
    ''' TLV header.
    ''' </summary>
    Private Const P_GENERAL_DEVICE_CAPABILITIES As Integer = 137
    Private Const P_RECEIVE_SENSITIVITY_ENTRY As Integer = 139
    Private Const P_REGULATORY_CAPABILITIES As Integer = 143
    Private Const P_UHF_BAND_CAPABILITIES As Integer = 144
    Private Const P_TRANSMIT_POWER_ENTRY As Integer = 145
    Private Const P_ROSPEC As Integer = 177
    Private Const P_RO_BOUNDARY_SPEC As Integer = 178
    Private Const P_ROSPEC_START_TRIGGER As Integer = 179
    Private Const P_ROSPEC_STOP_TRIGGER As Integer = 182
    Private Const P_AI_SPEC As Integer = 183
    Private Const P_AI_SPEC_STOP_TRIGGER As Integer = 184
    Private Const P_INVENTORY_PARAMETER_SPEC As Integer = 186
    Private Const P_ACCESS_SPEC As Integer = 207
    Private Const P_ACCESS_SPEC_STOP_TRIGGER As Integer = 208
    Private Const P_ACCESS_COMMAND As Integer = 209
    Private Const P_KEEPALIVE_SPEC As Integer = 220
    Private Const P_ANTENNA_CONFIGURATION As Integer = 222
    Private Const P_RF_RECEIVER As Integer = 223
    Private Const P_RF_TRANSMITTER As Integer = 224
    Private Const P_RO_REPORT_SPEC As Integer = 237
    Private Const P_TAG_REPORT_CONTENT_SELECTOR As Integer = 238
    Private Const P_ACCESS_REPORT_SPEC As Integer = 239
    Private Const P_TAG_REPORT_DATA As Integer = 240
    Private Const P_READER_EVENT_NOTIFICATION_DATA As Integer = 246
    Private Const P_CONNECTION_ATTEMPT_EVENT As Integer = 256
    Private Const P_CONNECTION_CLOSE_EVENT As Integer = 257
    Private Const P_LLRP_STATUS As Integer = 287
    Private Const P_C1G2_INVENTORY_COMMAND As Integer = 330
    Private Const P_C1G2_RF_CONTROL As Integer = 335
    Private Const P_C1G2_SINGULATION_CONTROL As Integer = 336
    Private Const P_C1G2_TAG_SPEC As Integer = 338
    Private Const P_C1G2_TARGET_TAG As Integer = 339
    Private Const P_C1G2_READ As Integer = 341
    Private Const P_C1G2_EPC_MEMORY_SELECTOR As Integer = 348
    Private Const P_C1G2_READ_OP_SPEC_RESULT As Integer = 349
    Private Const P_CUSTOM As Integer = 1023

    ''' <summary>Value lengths of the TV parameters, by type (0 = not a TV type).</summary>
    Private Shared ReadOnly TV_LENGTHS As Integer() = {0, 2, 8, 8, 8, 8, 1, 2, 2, 4, 2, 2, 2, 12, 2, 2, 4, 2, 4, 2, 2}

    ''' <summary>
    ''' Written as the vendor field of both the custom message sent at connect and the custom
    ''' parameter in the inventory command.
    ''' </summary>
    Private Const IMPINJ_VENDOR_ID As UInteger = 25882UI
    Private Const IMPINJ_ENABLE_EXTENSIONS As Byte = 21
    Private Const IMPINJ_INVENTORY_SEARCH_MODE As UInteger = 23UI

    ''' <summary>
    ''' Fixed IDs are enough because DeleteSpecs clears every spec before a new pair is added, and
    ''' the AccessSpec refers to this ROSpec by its ID.
    ''' </summary>
    Private Const ROSPEC_ID As UInteger = 1UI
    Private Const ACCESSSPEC_ID As UInteger = 1UI
    ''' <summary>
    ''' HandleReport keeps only read results that carry this OpSpecID.
    ''' </summary>
    Private Const TID_OPSPEC_ID As UShort = 1US
    Private Const PROTOCOL_EPC_C1G2 As Byte = 1
    ''' <summary>
    ''' Shifted six left into the top two bits of the C1G2Read memory-bank byte, which gives
    ''' &amp;H80.
    ''' </summary>
    Private Const TID_MEMORY_BANK As Integer = 2
    ''' <summary>A serialized TID (Gen2 XTID) is 96 bits.</summary>
    Private Const TID_WORD_COUNT As UShort = 6US
    ''' <summary>
    ''' Written into C1G2SingulationControl next to the session byte.
    ''' </summary>
    Private Const TAG_POPULATION As UShort = 32US
    ''' <summary>
    ''' Fixed values written into RFTransmitter ahead of the chosen power index.
    ''' </summary>
    Private Const HOP_TABLE_ID As UShort = 1US
    Private Const CHANNEL_INDEX As UShort = 1US
    ''' <summary>
    ''' Readers that give the sensitivity table in dB above their best sensitivity (all values 0 or
    ''' more) are taken to have this best sensitivity.
    ''' </summary>
    Private Const MAX_RX_SENSITIVITY_DBM As Integer = -80

    ''' <summary>
    ''' Connect waits up to 5000 ms for the TCP connect, then 5000 ms per message while waiting for
    ''' the ConnectionAttemptEvent. Each Transact gets 5000 ms in total for its response.
    ''' </summary>
    Private Const CONNECT_TIMEOUT_MS As Integer = 5000
    Private Const RESPONSE_TIMEOUT_MS As Integer = 5000
    Private Const RECONNECT_DELAY_MS As Integer = 1000
    ''' <summary>
    ''' Asked of the reader in SET_READER_CONFIG; ThreadMain treats 3 × 5000 = 15000 ms without any
    ''' message as a dead link.
    ''' </summary>
    Private Const KEEPALIVE_PERIOD_MS As Integer = 5000
    ''' <summary>
    ''' GET_REPORT goes out at most once per 500 ms while reading; the 50 ms receive wait in each
    ''' pass sets how closely that spacing is kept.
    ''' </summary>
    Private Const REPORT_POLL_MS As Integer = 500
    Private Const LOOP_WAIT_MS As Integer = 50
#End Region

#Region "Private Fields"
    ''' <summary>A refused request: the link is fine, only the request failed.</summary>
    Private Class LLRPStatusException
        Inherits Exception
        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub
    End Class

    ''' <summary>
    ''' One received message: Type has the version bits removed and Body is everything after the
    ''' 10-byte header.
    ''' </summary>
    Private Class LLRPMessage
        Public Type As Integer
        Public Id As UInteger
        Public Body As Byte()
    End Class

    ''' <summary>
    ''' A located parameter, as indices into the message body. Start is the first value byte, after
    ''' the 4-byte TLV header or the 1-byte TV type. End is one past the last byte.
    ''' </summary>
    Private Structure LLRPParam
        Public Type As Integer
        Public Start As Integer
        Public [End] As Integer
    End Structure

    ''' <summary>
    ''' Kept per antenna by SetAntennaConfiguration. TxPower and Sensitivity stay in dBm until
    ''' BuildAntennaConfiguration maps them to table indices.
    ''' </summary>
    Private Class AntennaSetting
        Public Enabled As Boolean
        Public TxPower As Double
        Public Sensitivity As Integer
    End Class

    ''' <summary>
    ''' Set by the constructor and fixed for the life of the control.
    ''' </summary>
    Private mHost As String
    Private mPort As Integer = DEFAULT_PORT
    ''' <summary>
    ''' Created by Connect and released by CloseSocket; only the worker thread uses it.
    ''' </summary>
    Private mClient As TcpClient
    Private mIsConnected As Boolean = False
    ''' <summary>
    ''' Set after a failed attempt so retries do not raise Initializing and Faulted again; cleared
    ''' when a connection succeeds.
    ''' </summary>
    Private mConnectFailed As Boolean = False
    ''' <summary>True while an inventory is wanted; it is started again after a reconnect.</summary>
    Private mIsReading As Boolean = False
    ''' <summary>
    ''' Incremented for each new request; keepalive acks reuse the reader's ID instead.
    ''' </summary>
    Private mMessageId As UInteger = 0
    ''' <summary>
    ''' Milliseconds on mClock. mLastRx feeds the silence watchdog and mLastReportPoll the
    ''' GET_REPORT spacing.
    ''' </summary>
    Private mLastRx As Long
    Private mLastReportPoll As Long
    Private mClock As Stopwatch = Stopwatch.StartNew()

    ''' <summary>
    ''' Built with 10. Public calls add to it from any thread, and ThreadMain drains it on each
    ''' connected pass.
    ''' </summary>
    Private mEventQueue As New BlockingQueue(Of CtrlEventId)(10)
    ''' <summary>
    ''' Replaced as a whole by SetRFIDConfig, so BuildROSpec, which reads it once, sees one
    ''' consistent set.
    ''' </summary>
    Private mMode As New RFIDMode()
    ''' <summary>
    ''' Keyed by antenna port and sorted, so the ROSpec lists antennas in ascending order. It is
    ''' locked because the setters run on caller threads while BuildROSpec reads it on the worker
    ''' thread.
    ''' </summary>
    Private mAntennas As New SortedDictionary(Of Integer, AntennaSetting)
    ''' <summary>Index to dBm*100 and index to dB, from the reader's capabilities.</summary>
    Private mTxPowerTable As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' ReadCapabilities refills both tables on each connection; BuildAntennaConfiguration reads
    ''' them.
    ''' </summary>
    Private mSensitivityTable As New Dictionary(Of Integer, Integer)
#End Region

#Region "Constructors"
    ''' <summary>
    ''' IPAddress is the reader's host name or address; "host:port" selects a port other than 5084.
    ''' </summary>
    Public Sub New(ByVal IPAddress As String)
        ' "name:5085" gives host "name" and port 5085. With no colon the default port stays. With
        ' more than one colon the part before the first colon is the host and the port stays
        ' default. A non-numeric port makes Integer.Parse throw here.
        Dim Parts() As String = IPAddress.Trim().Split(":"c)
        mHost = Parts(0)
        If (Parts.Length = 2) Then mPort = Integer.Parse(Parts(1))
    End Sub
#End Region

#Region "Public Properties and Methods"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "LLRPControl"
        End Get
    End Property

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return mIsConnected
        End Get
    End Property

    ''' <summary>Takes effect with the next EnableRead (and the next connection).</summary>
    Public Sub SetRFIDConfig(ByVal ReaderMode As RFIDMode.RFIDModeIdentifier, ByVal Session As RFIDMode.RFIDSession, ByVal SearchMode As RFIDMode.RFIDSearchMode)
        ' Filled in completely before the single assignment below, so the worker never sees a
        ' half-updated mode.
        Dim Mode As New RFIDMode()
        Mode.ReaderMode = ReaderMode
        Mode.Session = Session
        Mode.SearchMode = SearchMode
        mMode = Mode
    End Sub

    ''' <summary>With no antenna configured, the inventory uses every antenna at the reader's settings.</summary>
    Public Sub ClearAntennaConfiguration()
        ' With the dictionary empty, BuildROSpec sends antenna ID 0 with one configuration for it.
        SyncLock mAntennas
            mAntennas.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Port is the antenna ID (1-based); TxPower in dBm and Sensitivity in dBm are set to the nearest
    ''' entries of the reader's tables. Takes effect with the next EnableRead.
    ''' </summary>
    Public Sub SetAntennaConfiguration(ByVal Port As Integer, ByVal Enabled As Boolean, ByVal TxPower As Double, ByVal Sensitivity As Integer)
        Dim Setting As New AntennaSetting()
        Setting.Enabled = Enabled
        Setting.TxPower = TxPower
        Setting.Sensitivity = Sensitivity
        ' Setting a port again replaces its earlier entry.
        SyncLock mAntennas
            mAntennas(Port) = Setting
        End SyncLock
    End Sub

    Public Sub EnableRead(ByVal EventId As CtrlEventId)
        ' Only queues the given ID. The worker thread handles it later, so this returns before the
        ' reader is touched.
        QueueEvent(EventId)
    End Sub

    Public Sub DisableRead()
        QueueEvent(CtrlEventId.DisableRead)
    End Sub

    Private Sub QueueEvent(ByVal EventId As CtrlEventId)
        ' When the queue refuses the event it is logged and dropped, and the caller is not
        ' blocked.
        If (Not mEventQueue.TryEnqueue(EventId)) Then
            AppLogger.LogMsg(LogLevel.Warning, "LLRPControl: event queue full, {0} dropped", EventId)
        End If
    End Sub
#End Region

#Region "Thread Main Control Loop"
    ''' <summary>
    ''' Each pass exits if shutdown is signalled, connects if needed, or otherwise runs queued
    ''' events, polls for reports and handles at most one incoming message. The GoTo skips the rest
    ''' of a pass, and with IsExiting False the loop simply goes round again.
    ''' </summary>
    Protected Overrides Sub ThreadMain()
        Dim IsExiting As Boolean = False
        Dim Ev As CtrlEventId
        Dim Msg As LLRPMessage

        Do
            Try
                ' A zero wait only tests the signal, without blocking.
                If (Me.ShutdownEvent.WaitOne(0, False)) Then
                    IsExiting = True
                    GoTo Exiting
                End If

                ' A pass that connects does nothing more; queued events wait for the next pass.
                If (Not mIsConnected) Then
                    InitEntry()
                    GoTo Exiting
                End If

                ' All queued events run before the next reader message, and their Transact calls
                ' may handle arriving reports on the way.
                While mEventQueue.TryDequeue(Ev)
                    ProcessEvent(Ev)
                End While

                ' Last poll at 1000 ms and now 1520 ms gives 520 ≥ 500, so a GET_REPORT goes out
                ' and the mark moves to 1520. No response is awaited; the reports come back as
                ' RO_ACCESS_REPORT messages handled below.
                If (mIsReading AndAlso mClock.ElapsedMilliseconds - mLastReportPoll >= REPORT_POLL_MS) Then
                    mLastReportPoll = mClock.ElapsedMilliseconds
                    SendMessage(MSG_GET_REPORT, New Byte() {})
                End If

                ' Waiting for the reader also paces the loop.
                Msg = ReceiveMessage(LOOP_WAIT_MS)
                If (Msg IsNot Nothing) Then
                    HandleMessage(Msg)
                ElseIf (mClock.ElapsedMilliseconds - mLastRx > 3 * KEEPALIVE_PERIOD_MS) Then
                    ' Reached only when nothing arrived in this pass. The IOException takes the
                    ' Disconnect path in the handler below.
                    Throw New IOException("No message (not even a keepalive) from the reader")
                End If

' The label sits inside the Try, so GoTo skips the rest of the pass but not the loop condition.
Exiting:
            Catch ex As LLRPStatusException
                ' A refused request leaves the connection open, so the reader may hold specs from
                ' a half-done start; StartInventory begins by deleting them.
                AppLogger.LogMsg(LogLevel.Error, "LLRPControl: {0}", ex.Message)
                RaiseEvent StatusChange(Me, CtrlState.Faulted)
            Catch ex As Exception
                ' The link is lost or garbled: drop it, the next pass reconnects.
                AppLogger.LogMsg(LogLevel.Error, "LLRPControl: Exception in ThreadMain: {0}", ex.Message)
                ' Any other exception, including timeouts and parse errors, closes the socket and
                ' clears mIsConnected, so the next pass calls InitEntry.
                RaiseEvent StatusChange(Me, CtrlState.Faulted)
                Disconnect()
            End Try
        Loop While (Not IsExiting)

        ' Runs once after shutdown; Stopped is raised after this close attempt.
        CloseConnection()
        RaiseEvent StatusChange(Me, CtrlState.Stopped)
    End Sub

    Private Sub ProcessEvent(ByVal Ev As CtrlEventId)
        Select Case Ev
            Case CtrlEventId.EnableRead
                ' The running ROSpec is kept; settings changed since it started are not applied.
                If (mIsReading) Then
                    RaiseEvent StatusChange(Me, CtrlState.Running)
                Else
                    StartInventory()
                End If

            Case CtrlEventId.DisableRead
                StopInventory()
        End Select
    End Sub

    Private Sub HandleMessage(ByVal Msg As LLRPMessage)
        Select Case Msg.Type
            Case MSG_RO_ACCESS_REPORT
                HandleReport(Msg)

            Case MSG_KEEPALIVE
                ' The ack must carry the keepalive's own ID, hence the explicit Id argument.
                SendMessage(MSG_KEEPALIVE_ACK, New Byte() {}, Msg.Id)

            Case MSG_READER_EVENT_NOTIFICATION
                ' A notification holding a ConnectionCloseEvent ends the link through ThreadMain's
                ' exception path; other notifications are ignored.
                If (FindEvent(Msg, P_CONNECTION_CLOSE_EVENT) >= 0) Then
                    Throw New IOException("The reader is closing the connection")
                End If

            Case Else
                ' Responses that arrive outside Transact, such as one whose request already timed
                ' out, land here and are only logged.
                AppLogger.LogMsg(LogLevel.Warning, "LLRPControl: unexpected message type {0} (id {1})", Msg.Type, Msg.Id)
        End Select
    End Sub
#End Region

#Region "Connection"
    Private Sub InitEntry()
        If (Not mConnectFailed) Then RaiseEvent StatusChange(Me, CtrlState.Initializing)

        Try
            Connect()
        Catch ex As Exception
            ' Releases the TcpClient of the failed attempt before the next try.
            CloseSocket()
            AppLogger.LogMsg(LogLevel.Warning, "LLRPControl: connection to {0}:{1} failed: {2}", mHost, mPort, ex.Message)
            ' Faulted is raised once per outage, not on every retry.
            If (Not mConnectFailed) Then RaiseEvent StatusChange(Me, CtrlState.Faulted)
            mConnectFailed = True
            ' Waits the reconnect delay but returns early on shutdown, so the loop can exit
            ' promptly.
            Me.ShutdownEvent.WaitOne(RECONNECT_DELAY_MS, False)
            Return
        End Try

        mConnectFailed = False
        ' Set only after Connect has finished the handshake and the whole setup.
        mIsConnected = True
        RaiseEvent ConnectionStatusChanged(True)

        ' Handlers of ConnectionStatusChanged may set the antennas; a wanted inventory restarts with them.
        If (mIsReading) Then
            ' Disconnect leaves mIsReading as it was, so an inventory that was wanted before a
            ' dropped link is rebuilt on the new connection.
            StartInventory()
        Else
            RaiseEvent StatusChange(Me, CtrlState.Idle)
        End If
    End Sub

    Private Sub Connect()
        Dim Msg As LLRPMessage = Nothing

        ' The 5000 ms send and receive timeouts bound blocking calls such as ReceiveBytes in the
        ' middle of a message.
        mClient = New TcpClient()
        mClient.NoDelay = True
        mClient.ReceiveTimeout = RESPONSE_TIMEOUT_MS
        mClient.SendTimeout = RESPONSE_TIMEOUT_MS
        Dim Ar As IAsyncResult = mClient.BeginConnect(mHost, mPort, Nothing, Nothing)
        ' WaitAny returns 0 when the connect finished, 1 when shutdown is signalled and
        ' WaitTimeout after 5000 ms. Any result but 0 counts as a failed attempt.
        If (WaitHandle.WaitAny(New WaitHandle() {Ar.AsyncWaitHandle, Me.ShutdownEvent}, CONNECT_TIMEOUT_MS, False) <> 0) Then
            Throw New TimeoutException("No connection")
        End If
        ' EndConnect raises the socket error if the connect itself failed.
        mClient.EndConnect(Ar)
        ' The silence watchdog starts counting from the connect.
        mLastRx = mClock.ElapsedMilliseconds

        ' The reader first reports whether it accepts this connection.
        Dim Status As Integer = -1
        ' Any message that is not a notification with a ConnectionAttemptEvent is skipped.
        While Status < 0
            Msg = ReceiveMessage(RESPONSE_TIMEOUT_MS)
            If (Msg Is Nothing) Then Throw New TimeoutException("No ConnectionAttemptEvent")
            Status = FindEvent(Msg, P_CONNECTION_ATTEMPT_EVENT)
        End While
        ' Status 0 is success; any other value means the TCP link was accepted but the session was
        ' not.
        If (Status <> 0) Then Throw New IOException("The reader refused the connection, status " & Status)

        ' The order matters. Extensions are enabled first, then the capabilities fill the power
        ' and sensitivity tables, then leftover specs are removed. Last, the keepalive period is
        ' set, which the silence watchdog relies on.
        Transact(MSG_CUSTOM_MESSAGE, Pack(IMPINJ_VENDOR_ID, IMPINJ_ENABLE_EXTENSIONS, 0UI))
        ReadCapabilities(Transact(MSG_GET_READER_CAPABILITIES, Pack(CByte(0))))
        DeleteSpecs()
        Transact(MSG_SET_READER_CONFIG, Pack(CByte(0), Param(P_KEEPALIVE_SPEC, CByte(1), CUInt(KEEPALIVE_PERIOD_MS))))
    End Sub

    ''' <summary>Ends the inventory and the connection politely; used on shutdown.</summary>
    Private Sub CloseConnection()
        Try
            If (mIsConnected) Then
                ' Specs are removed only while reading; CLOSE_CONNECTION is sent whenever
                ' connected, and failures are only logged.
                If (mIsReading) Then DeleteSpecs()
                Transact(MSG_CLOSE_CONNECTION, New Byte() {})
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Warning, "LLRPControl: closing the connection: {0}", ex.Message)
        End Try
        ' Cleared before Disconnect, so the control ends up not reading.
        mIsReading = False
        Disconnect()
    End Sub

    Private Sub Disconnect()
        CloseSocket()
        ' ConnectionStatusChanged(False) is raised only on a real transition, so repeated calls
        ' stay silent.
        If (mIsConnected) Then
            mIsConnected = False
            RaiseEvent ConnectionStatusChanged(False)
        End If
    End Sub

    Private Sub CloseSocket()
        If (mClient IsNot Nothing) Then
            mClient.Close()
            mClient = Nothing
        End If
    End Sub

    ''' <summary>Keeps the transmit power and receive sensitivity tables of the reader.</summary>
    Private Sub ReadCapabilities(ByVal Msg As LLRPMessage)
        ' Both tables are cleared first so no index from an earlier reader remains.
        Dim B As Byte() = Msg.Body
        mTxPowerTable.Clear()
        mSensitivityTable.Clear()

        For Each Cap As LLRPParam In ParseParams(B, 0, B.Length)
            If (Cap.Type = P_GENERAL_DEVICE_CAPABILITIES) Then
                ' Fields: antennas, flags, manufacturer, model, firmware version (UTF-8 with length).
                For Each P As LLRPParam In ParseParams(B, Cap.Start + 14 + U16(B, Cap.Start + 12), Cap.End)
                    ' Maps index to a signed value. S16 turns &HFFB0 into -80, so a dBm table has
                    ' negative values.
                    If (P.Type = P_RECEIVE_SENSITIVITY_ENTRY) Then mSensitivityTable(U16(B, P.Start)) = S16(B, P.Start + 2)
                Next
            ElseIf (Cap.Type = P_REGULATORY_CAPABILITIES) Then
                ' Skips the 4 bytes of fixed fields ahead of the band capabilities.
                For Each Band As LLRPParam In ParseParams(B, Cap.Start + 4, Cap.End)
                    If (Band.Type <> P_UHF_BAND_CAPABILITIES) Then Continue For
                    For Each P As LLRPParam In ParseParams(B, Band.Start, Band.End)
                        ' Power values are dBm × 100, so 3000 stands for 30.00 dBm.
                        If (P.Type = P_TRANSMIT_POWER_ENTRY) Then mTxPowerTable(U16(B, P.Start)) = S16(B, P.Start + 2)
                    Next
                Next
            End If
        Next
    End Sub
#End Region

#Region "Inventory"
    Private Sub StartInventory()
        ' Cleared first so reports that arrive during the setup are not raised, and so a failure
        ' part-way leaves the control marked as not reading.
        mIsReading = False
        DeleteSpecs()
        ' The AccessSpec names ROSPEC_ID, so the ROSpec is added first. Both are enabled before
        ' START_ROSPEC, and only its successful response marks the inventory as running.
        Transact(MSG_ADD_ROSPEC, BuildROSpec())
        Transact(MSG_ADD_ACCESSSPEC, BuildTIDAccessSpec())
        Transact(MSG_ENABLE_ACCESSSPEC, Pack(ACCESSSPEC_ID))
        Transact(MSG_ENABLE_ROSPEC, Pack(ROSPEC_ID))
        Transact(MSG_START_ROSPEC, Pack(ROSPEC_ID))
        mIsReading = True
        ' The first GET_REPORT goes out about 500 ms after the start.
        mLastReportPoll = mClock.ElapsedMilliseconds
        RaiseEvent StatusChange(Me, CtrlState.Running)
    End Sub

    Private Sub StopInventory()
        ' Reports that still arrive are no longer raised.
        Dim WasReading As Boolean = mIsReading
        ' Cleared before STOP_ROSPEC, so reports handled during these transactions are dropped.
        mIsReading = False
        If (WasReading) Then
            Transact(MSG_STOP_ROSPEC, Pack(ROSPEC_ID))
            DeleteSpecs()
        End If
        ' Idle is raised even when no inventory was running.
        RaiseEvent StatusChange(Me, CtrlState.Idle)
    End Sub

    ''' <summary>ID 0 deletes every AccessSpec and ROSpec of the reader.</summary>
    Private Sub DeleteSpecs()
        Transact(MSG_DELETE_ACCESSSPEC, Pack(0UI))
        Transact(MSG_DELETE_ROSPEC, Pack(0UI))
    End Sub

    ''' <summary>
    ''' A continuous inventory: started by START_ROSPEC, stopped by STOP_ROSPEC, one AISpec over the
    ''' enabled antennas, reports kept until GET_REPORT (or the end of the ROSpec).
    ''' </summary>
    Private Function BuildROSpec() As Byte()
        ' Read once, so one consistent mode is used even if SetRFIDConfig runs meanwhile.
        Dim Mode As RFIDMode = mMode
        ' Built once and repeated inside every antenna configuration, so all antennas share the
        ' same Gen2 settings.
        Dim InventoryCommand As Byte() = Param(P_C1G2_INVENTORY_COMMAND, CByte(0),
            Param(P_C1G2_RF_CONTROL, CUShort(Mode.ReaderMode), CUShort(0)),
            Param(P_C1G2_SINGULATION_CONTROL, CByte(CInt(Mode.Session) << 6), TAG_POPULATION, 0UI),
            Param(P_CUSTOM, IMPINJ_VENDOR_ID, IMPINJ_INVENTORY_SEARCH_MODE, CUShort(Mode.SearchMode)))
        Dim AntennaIds As New List(Of Object)
        Dim AntennaConfigs As New List(Of Object)

        SyncLock mAntennas
            ' If some ports are configured but all are disabled, both lists stay empty and the
            ' check below throws.
            If (mAntennas.Count = 0) Then
                AntennaIds.Add(CUShort(0))                    ' 0 = every antenna
                AntennaConfigs.Add(Param(P_ANTENNA_CONFIGURATION, CUShort(0), InventoryCommand))
            End If
            For Each Ant As KeyValuePair(Of Integer, AntennaSetting) In mAntennas
                If (Ant.Value.Enabled) Then
                    AntennaIds.Add(CUShort(Ant.Key))
                    AntennaConfigs.Add(BuildAntennaConfiguration(Ant.Key, Ant.Value, InventoryCommand))
                End If
            Next
        End SyncLock
        ' Thrown as a refused request, so ThreadMain raises Faulted without dropping the
        ' connection.
        If (AntennaIds.Count = 0) Then Throw New LLRPStatusException("No antenna is enabled")

        ' The AISpec holds the antenna count followed by the IDs as UShorts, so enabled ports 1
        ' and 3 give 0002 0001 0003.
        Return Param(P_ROSPEC, ROSPEC_ID, CByte(0), CByte(0),
            Param(P_RO_BOUNDARY_SPEC,
                Param(P_ROSPEC_START_TRIGGER, CByte(0)),
                Param(P_ROSPEC_STOP_TRIGGER, CByte(0), 0UI)),
            Param(P_AI_SPEC, CUShort(AntennaIds.Count), Pack(AntennaIds.ToArray()),
                Param(P_AI_SPEC_STOP_TRIGGER, CByte(0), 0UI),
                Param(P_INVENTORY_PARAMETER_SPEC, CUShort(1), PROTOCOL_EPC_C1G2, Pack(AntennaConfigs.ToArray()))),
            Param(P_RO_REPORT_SPEC, CByte(2), CUShort(0),
                Param(P_TAG_REPORT_CONTENT_SELECTOR, CUShort(&H1040),   ' AntennaID, AccessSpecID
                    Param(P_C1G2_EPC_MEMORY_SELECTOR, CByte(0)))))
    End Function

    Private Function BuildAntennaConfiguration(ByVal Port As Integer, ByVal Setting As AntennaSetting, ByVal InventoryCommand As Byte()) As Byte()
        ' The antenna ID comes first. RFReceiver and RFTransmitter are added only when a table
        ' entry is found; without them the reader keeps its own setting.
        Dim Fields As New List(Of Object) From {CUShort(Port)}
        Dim Target As Integer = Setting.Sensitivity

        ' A table of values 0 and up is in dB above the best sensitivity, not in dBm.
        If (Not mSensitivityTable.Values.Any(Function(V) V < 0)) Then Target -= MAX_RX_SENSITIVITY_DBM
        Dim Index As Integer = NearestIndex(mSensitivityTable, Target)
        If (Index > 0) Then Fields.Add(Param(P_RF_RECEIVER, CUShort(Index)))

        ' TxPower 30.0 gives 3000, which is compared with the table's dBm × 100 values.
        Index = NearestIndex(mTxPowerTable, CInt(Math.Round(Setting.TxPower * 100)))
        If (Index > 0) Then Fields.Add(Param(P_RF_TRANSMITTER, HOP_TABLE_ID, CHANNEL_INDEX, CUShort(Index)))

        Fields.Add(InventoryCommand)
        Return Param(P_ANTENNA_CONFIGURATION, Fields.ToArray())
    End Function

    ''' <summary>Reads the TID bank of every tag the ROSpec sees, for as long as the ROSpec lives.</summary>
    Private Function BuildTIDAccessSpec() As Byte()
        ' Bound to ROSPEC_ID. The read takes 6 words from word 0 of the TID bank, which is 12
        ' bytes per tag.
        Return Param(P_ACCESS_SPEC, ACCESSSPEC_ID, CUShort(0), PROTOCOL_EPC_C1G2, CByte(0), ROSPEC_ID,
            Param(P_ACCESS_SPEC_STOP_TRIGGER, CByte(0), CUShort(0)),
            Param(P_ACCESS_COMMAND,
                Param(P_C1G2_TAG_SPEC,
                    Param(P_C1G2_TARGET_TAG, CByte(&H60), CUShort(0), CUShort(0), CUShort(0))),   ' EPC bank, match, empty mask: any tag
                Param(P_C1G2_READ, TID_OPSPEC_ID, 0UI, CByte(TID_MEMORY_BANK << 6), CUShort(0), TID_WORD_COUNT)),
            Param(P_ACCESS_REPORT_SPEC, CByte(0)))
    End Function

    ''' <summary>
    ''' A linear scan for the entry whose value is closest to Target, with key 0 standing for "none
    ''' yet". A tie keeps the entry met first, and an empty table returns 0, which callers treat as
    ''' no match. Values {1: -80, 2: -70, 3: -60} with target -67 pick 2.
    ''' </summary>
    Private Shared Function NearestIndex(ByVal Table As Dictionary(Of Integer, Integer), ByVal Target As Integer) As Integer
        Dim Best As Integer = 0
        For Each Entry As KeyValuePair(Of Integer, Integer) In Table
            If (Best = 0 OrElse Math.Abs(Entry.Value - Target) < Math.Abs(Table(Best) - Target)) Then Best = Entry.Key
        Next
        Return Best
    End Function

    Private Sub HandleReport(ByVal Msg As LLRPMessage)
        Dim B As Byte() = Msg.Body
        Dim Tags As New ArrayList()
        Dim Seen As New HashSet(Of String)

        ' Only TagReportData parameters are searched; other fields in the report are ignored.
        For Each Report As LLRPParam In ParseParams(B, 0, B.Length)
            If (Report.Type <> P_TAG_REPORT_DATA) Then Continue For
            For Each P As LLRPParam In ParseParams(B, Report.Start, Report.End)
                ' C1G2ReadOpSpecResult: result, OpSpecID, word count, words.
                If (P.Type = P_C1G2_READ_OP_SPEC_RESULT AndAlso B(P.Start) = 0 AndAlso U16(B, P.Start + 1) = TID_OPSPEC_ID) Then
                    Dim TID(2 * U16(B, P.Start + 3) - 1) As Byte
                    Array.Copy(B, P.Start + 5, TID, 0, TID.Length)
                    Dim Tag As New TagActivity(TID)
                    ' Empty reads are skipped, and a TID seen twice in one report is passed once;
                    ' repeats across reports are not filtered.
                    If (TID.Length > 0 AndAlso Seen.Add(Tag.SerializedTIDString())) Then Tags.Add(Tag)
                End If
            Next
        Next

        ' Checked after parsing, so a report taken in while stopping or restarting is discarded.
        If (mIsReading AndAlso Tags.Count > 0) Then RaiseEvent TagsObserved(Me, Tags)
    End Sub

    ''' <summary>
    ''' The status field of the given event in a READER_EVENT_NOTIFICATION (0 for an event without
    ''' one), or -1 when the message does not hold it.
    ''' </summary>
    Private Function FindEvent(ByVal Msg As LLRPMessage, ByVal EventType As Integer) As Integer
        If (Msg.Type <> MSG_READER_EVENT_NOTIFICATION) Then Return -1
        For Each Data As LLRPParam In ParseParams(Msg.Body, 0, Msg.Body.Length)
            If (Data.Type <> P_READER_EVENT_NOTIFICATION_DATA) Then Continue For
            For Each P As LLRPParam In ParseParams(Msg.Body, Data.Start, Data.End)
                ' An event parameter shorter than 2 bytes yields 0, the same as success.
                If (P.Type = EventType) Then Return If(P.End - P.Start >= 2, U16(Msg.Body, P.Start), 0)
            Next
        Next
        Return -1
    End Function
#End Region

#Region "LLRP Messages"
    ''' <summary>
    ''' Sends a request and returns its response. Other messages that arrive meanwhile are handled;
    ''' a response whose LLRPStatus is not success throws LLRPStatusException.
    ''' </summary>
    Private Function Transact(ByVal Type As Integer, ByVal Body As Byte()) As LLRPMessage
        ' ADD_ROSPEC 20, for example, waits for type 30.
        Dim ResponseType As Integer = Type + 10
        If (Type = MSG_CLOSE_CONNECTION) Then ResponseType = MSG_CLOSE_CONNECTION_RESPONSE
        If (Type = MSG_CUSTOM_MESSAGE) Then ResponseType = MSG_CUSTOM_MESSAGE
        Dim Id As UInteger = SendMessage(Type, Body)
        ' One deadline covers every message handled while waiting, so steady traffic cannot extend
        ' it.
        Dim Deadline As Long = mClock.ElapsedMilliseconds + RESPONSE_TIMEOUT_MS

        Do
            Dim Msg As LLRPMessage = ReceiveMessage(CInt(Math.Max(0, Deadline - mClock.ElapsedMilliseconds)))
            If (Msg Is Nothing) Then
                Throw New TimeoutException("No response to message type " & Type)
            ElseIf (Msg.Id = Id AndAlso (Msg.Type = ResponseType OrElse Msg.Type = MSG_ERROR_MESSAGE)) Then
                CheckStatus(Msg, Type)
                Return Msg
            End If
            ' Keepalives are acked and reports raised even in the middle of a setup. A
            ' ConnectionCloseEvent thrown here aborts the transaction.
            HandleMessage(Msg)
        Loop
    End Function

    Private Sub CheckStatus(ByVal Msg As LLRPMessage, ByVal RequestType As Integer)
        Dim B As Byte() = Msg.Body
        ' A custom message starts with its vendor and subtype.
        Dim Start As Integer = If(Msg.Type = MSG_CUSTOM_MESSAGE, 5, 0)

        For Each P As LLRPParam In ParseParams(B, Start, B.Length)
            If (P.Type = P_LLRP_STATUS) Then
                ' LLRPStatus holds a 2-byte code, a 2-byte description length and the UTF-8 text;
                ' code 0 is success.
                If (U16(B, P.Start) = 0) Then Return
                Throw New LLRPStatusException(String.Format("The reader refused message type {0}: status {1} {2}",
                    RequestType, U16(B, P.Start), System.Text.Encoding.UTF8.GetString(B, P.Start + 4, U16(B, P.Start + 2))))
            End If
        Next
        ' A response without an LLRPStatus is treated as refused.
        Throw New LLRPStatusException("No LLRPStatus in the response to message type " & RequestType)
    End Sub

    ''' <summary>Sends with a new message ID, or with the given one (a reply).</summary>
    Private Function SendMessage(ByVal Type As Integer, ByVal Body As Byte(), Optional ByVal Id As Long = -1) As UInteger
        ' The counter starts at 0, so the first request gets ID 1.
        If (Id < 0) Then
            mMessageId += 1UI
            Id = mMessageId
        End If
        ' The 10-byte header is 2 bytes of version and type, 4 of total length including the
        ' header, and 4 of ID. An empty GET_REPORT (type 60) starts with &H043C and has length 10.
        Dim Msg As Byte() = Pack(CUShort((LLRP_VERSION << 10) Or Type), CUInt(Body.Length + 10), CUInt(Id), Body)
        ' Uses the blocking socket, bounded by the 5000 ms SendTimeout.
        mClient.Client.Send(Msg)
        Return CUInt(Id)
    End Function

    ''' <summary>The next message, or Nothing when none starts within Timeout_ms.</summary>
    Private Function ReceiveMessage(ByVal Timeout_ms As Integer) As LLRPMessage
        ' Poll takes microseconds, hence × 1000. It also reports readable when the peer closed,
        ' which ReceiveBytes then turns into an IOException.
        If (Not mClient.Client.Poll(Timeout_ms * 1000, SelectMode.SelectRead)) Then Return Nothing

        Dim Header As Byte() = ReceiveBytes(10)
        Dim Length As UInteger = U32(Header, 2)
        ' A length below the header size or above 16 MiB is taken as a broken stream, and the
        ' resulting IOException drops the connection.
        If (Length < 10UI OrElse Length > 16 * 1024 * 1024) Then Throw New IOException("Bad LLRP message length " & Length)

        Dim Msg As New LLRPMessage()
        Msg.Type = U16(Header, 0) And &H3FF
        Msg.Id = U32(Header, 6)
        ' The body is empty when Length is exactly 10.
        Msg.Body = ReceiveBytes(CInt(Length) - 10)
        ' Every complete message, keepalive or not, resets the silence watchdog.
        mLastRx = mClock.ElapsedMilliseconds
        Return Msg
    End Function

    Private Function ReceiveBytes(ByVal Count As Integer) As Byte()
        Dim Buffer(Count - 1) As Byte
        Dim Offset As Integer = 0
        ' Loops because one Receive may return fewer bytes than asked; a return of 0 means the
        ' peer closed.
        While Offset < Count
            Dim N As Integer = mClient.Client.Receive(Buffer, Offset, Count - Offset, SocketFlags.None)
            If (N = 0) Then Throw New IOException("The reader closed the connection")
            Offset += N
        End While
        Return Buffer
    End Function

    ''' <summary>The parameters (TLV and TV) found in Buf from Start to End.</summary>
    Private Shared Function ParseParams(ByVal Buf As Byte(), ByVal Start As Integer, ByVal [End] As Integer) As List(Of LLRPParam)
        Dim Params As New List(Of LLRPParam)
        Dim I As Integer = Start
        Dim P As LLRPParam

        ' Walks consecutive parameters, each starting where the previous one ended.
        While I < [End]
            ' A set high bit marks a TV parameter: a 7-bit type and a fixed value length from
            ' TV_LENGTHS, with no length field.
            If ((Buf(I) And &H80) <> 0) Then
                P.Type = Buf(I) And &H7F
                ' An unknown TV type has no known length, so the rest cannot be walked.
                If (P.Type >= TV_LENGTHS.Length OrElse TV_LENGTHS(P.Type) = 0) Then Exit While
                P.Start = I + 1
                P.End = P.Start + TV_LENGTHS(P.Type)
            Else
                ' A TLV parameter has a 10-bit type and a length that counts its 4-byte header.
                ' Bytes 01 5D 00 0A give type 349 with a 6-byte value from I+4 to I+10.
                P.Type = U16(Buf, I) And &H3FF
                P.Start = I + 4
                P.End = I + U16(Buf, I + 2)
                ' A length below 4 is rejected as malformed.
                If (P.End < P.Start) Then Throw New IOException("Bad LLRP parameter length")
            End If
            ' A parameter must not run past its container, so a truncated value throws instead of
            ' being read beyond the range.
            If (P.End > [End]) Then Throw New IOException("LLRP parameter longer than its container")
            Params.Add(P)
            I = P.End
        End While
        Return Params
    End Function

    ''' <summary>A TLV parameter holding the given fields.</summary>
    Private Shared Function Param(ByVal Type As Integer, ByVal ParamArray Fields() As Object) As Byte()
        ' Param(179, CByte(0)) gives 00 B3 00 05 00: type, length including the header, then the
        ' value.
        Dim Body As Byte() = Pack(Fields)
        Return Pack(CUShort(Type), CUShort(Body.Length + 4), Body)
    End Function

    ''' <summary>Fields in network order: Byte, UShort, UInteger, or Byte() as is.</summary>
    Private Shared Function Pack(ByVal ParamArray Fields() As Object) As Byte()
        Using W As New ByteWriter()
            For Each F As Object In Fields
                ' Byte arrays are appended unchanged, which is how nested parameters and
                ' pre-packed lists are embedded. Any other type, Integer included, throws, so
                ' callers convert with CByte, CUShort or CUInt.
                If (TypeOf F Is Byte()) Then
                    W.Write(DirectCast(F, Byte()))
                ElseIf (TypeOf F Is Byte) Then
                    W.Write(DirectCast(F, Byte))
                ElseIf (TypeOf F Is UShort) Then
                    W.Write(DirectCast(F, UShort))
                ElseIf (TypeOf F Is UInteger) Then
                    W.Write(DirectCast(F, UInteger))
                Else
                    Throw New ArgumentException("Cannot pack " & F.GetType().Name)
                End If
            Next
            Return W.Data
        End Using
    End Function

    Private Shared Function U16(ByVal Buf As Byte(), ByVal I As Integer) As Integer
        ' Big-endian: bytes 01 2C give 300.
        Return (CInt(Buf(I)) << 8) Or Buf(I + 1)
    End Function

    Private Shared Function S16(ByVal Buf As Byte(), ByVal I As Integer) As Integer
        ' &HFFB0 (65456) minus &H10000 gives -80; values below &H8000 pass unchanged.
        Return CShort(U16(Buf, I) - If(U16(Buf, I) >= &H8000, &H10000, 0))
    End Function

    Private Shared Function U32(ByVal Buf As Byte(), ByVal I As Integer) As UInteger
        ' Built big-endian from two U16 halves; the CUInt keeps the shift in the unsigned range.
        Return (CUInt(U16(Buf, I)) << 16) Or CUInt(U16(Buf, I + 2))
    End Function
#End Region

End Class
End Namespace
