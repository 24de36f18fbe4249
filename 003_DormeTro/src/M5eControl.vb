' Drives a serial or FTDI USB RFID reader through MercuryComm from one worker loop, turning public
' start and stop requests into queued control events. Callers enqueue CtrlEvent records.
' ThreadMain connects and license-checks the reader when needed, drains the queue through
' ProcessEvent, then waits on the shutdown, queue, write and poll handles. A set poll handle makes
' each pass run a TID inventory and raise RFIDTagsRead. A set write handle runs one EPC write
' attempt, whose result comes back as another queued event. A one-shot timer only enqueues
' ProcessTimeout, so reader commands stay on the worker thread, and results leave the class
' through the events declared below.
Imports System.Threading
Imports RenleTro.Communications
Imports RenleTro.FTDI
Imports RenleTro.Logger
Imports RenleTro.RFID
Imports RenleTro.RFID.ThingMagic
Imports RenleTro.Threading
Imports RenleTro.Utility
Imports LogicNP.CryptoLicensing

Public Class M5eControl
  Inherits ThreadManager

#Region "Delegates"
  ''' <summary>
  ''' Handlers run synchronously on the thread that raises the event. For connection, reading and
  ''' writing that is the thread executing ThreadMain, so a slow handler delays the next poll or
  ''' write.
  ''' </summary>
  Public Delegate Sub LicenseValidationDelegate(ByVal IsValid As Boolean, ByVal ErrorMsg As String)
  Public Delegate Sub ConnectionStatusChangedDelegate(ByVal IsConnected As Boolean)
  Public Delegate Sub RFIDTagsReadDelegate(ByVal sender As M5eControl, ByVal TagList As List(Of C1G2.RFIDTag))
  Public Delegate Sub StatusChangeDelegate(ByVal sender As M5eControl, ByVal Status As CtrlState)
  Public Delegate Sub WriteDataResponseDelegate(ByVal sender As M5eControl, ByVal Status As Boolean, ByVal DataWritten() As UInt16, ByVal FailedMsg As String)
  Public Delegate Sub RFIDProcessTimeoutDelegate(ByVal sender As M5eControl)
  Public Delegate Sub ReaderInformationChangeDelegate(ByVal sender As M5eControl, ByVal ReaderInfo As ReaderInformation)
  Public Delegate Sub ReaderChipIdChangeDelegate(ByVal sender As M5eControl, ByVal ChipID As UInteger)
#End Region

#Region "Events"
  Public Event LicenseValidation As LicenseValidationDelegate
  Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
  Public Event RFIDTagsRead As RFIDTagsReadDelegate
  Public Event StatusChange As StatusChangeDelegate
  Public Event WriteDataResponse As WriteDataResponseDelegate

  Public Event RFIDProcessTimeout As RFIDProcessTimeoutDelegate
  Public Event ReaderInformationChange As ReaderInformationChangeDelegate
  Public Event ReaderChipIdChange As ReaderChipIdChangeDelegate
#End Region

#Region "Public Enumerations"
  ''' <summary>
  ''' Reported through StatusChange. Faulted is raised on connect failure, command errors and
  ''' exceptions without ending the loop, while Stopped is raised after ThreadMain leaves its loop.
  ''' </summary>
  Public Enum CtrlState
    Idle
    Initializing
    ReadingTag
    WritingTag
    Gen2Inventory
    Gen2AutoInventory
    GetReaderStatus
    Gen2WriteEPC
    Stopped
    Faulted
  End Enum
#End Region

#Region "Public Classes"
  ''' <summary>
  ''' One queued request or result. Data is the UInt16 word array for write starts and TagWritten,
  ''' the failure text for TagWriteFailed, and Nothing otherwise.
  ''' </summary>
  Public Class CtrlEvent
    Public EventId As CtrlEventId
    Public Data As Object

    Public Sub New(ByVal EventId As CtrlEventId)
      Me.New(EventId, Nothing)
    End Sub

    Public Sub New(ByVal EventId As CtrlEventId, ByVal Data As Object)
      Me.EventId = EventId
      Me.Data = Data
    End Sub

    ''' <summary>
    ''' For example, a TagWriteFailed event carrying "No Tags detected in the field" gives
    ''' "TagWriteFailed: No Tags detected in the field".
    ''' </summary>
    Public Overrides Function ToString() As String
      Dim rv As String = EventId.ToString()
      If (Data IsNot Nothing) Then
        rv &= ": " & Data.ToString()
      End If
      Return rv
    End Function
  End Class
#End Region

#Region "Constants"
  Protected Const MIN_WAKEUP_INTERVAL_MS As Integer = 10000
  Protected Const MAX_WAKEUP_INTERVAL_MS As Integer = 60000
  Protected Const DEFAULT_WAKEUP_INTERVAL_MS As Integer = 60000
#End Region

#Region "Private Fields"
  ''' <summary>
  ''' How long ThreadMain waits with no handle signalled before it reads the reader temperature. A
  ''' failed read marks the reader Faulted and disconnects it, so the next pass reconnects.
  ''' </summary>
  Protected mWakeupInterval As Integer = DEFAULT_WAKEUP_INTERVAL_MS
  ''' <summary>
  ''' Connect and ConnectToSerialNumber replace this only when it is Nothing; otherwise the same
  ''' instance is disconnected and reused for each reconnect.
  ''' </summary>
  Protected mMercuryComm As New MercuryComm()
  ''' <summary>
  ''' mComPort and mSerialNumber are exclusive: each property setter clears the other, and InitEntry
  ''' tries the serial number first.
  ''' </summary>
  Protected mComPort As String = ""
  Protected mSerialNumber As String = ""
  Protected mAntenna As Antennas = Antennas.Ant1
  ''' <summary>
  ''' Filled by the liveness check in ThreadMain's timeout branch.
  ''' </summary>
  Protected mTempDegreesC As Byte
  Dim mChipId As String = Nothing
  ''' <summary>
  ''' Created only in InitEntry once a connection is up, so IsLicensed is False and Activationkey
  ''' empty before the first successful connect.
  ''' </summary>
  Dim mLicValidator As Crypto_License
  Dim mLicenseCode As String

#End Region

#Region "Public Fields"
  ''' <summary>
  ''' ConfigureReader applies these to the reader at each read or write start, so changes take
  ''' effect at the next start, not during a running operation.
  ''' </summary>
  Protected mTxPower_dBm As Double = 22
  Protected mGen2StartingQ As Byte = 4
  Protected mGen2Session As C1G2.Session = C1G2.Session.S0
  Protected mGen2Target As C1G2.Target = C1G2.Target.A

  ''' <summary>
  ''' Written by ProcessEvent from a write-start event and consumed by Gen2WriteEPCThreadEntry, both
  ''' on the worker thread.
  ''' </summary>
  Protected mTagDataToWrite As UInt16()
  Protected mTagRewrite As Boolean

  ''' <summary>
  ''' Bounded request queue that carries every start, stop and timeout request from callers and the
  ''' timer to the worker.
  ''' </summary>
  Protected mEventQueue As BlockingQueue(Of CtrlEvent)
  Protected mIsIdle As Boolean = False

  ''' <summary>
  ''' Created disarmed with an Infinite due time. Start events arm it once for mProcessTimeOut_ms,
  ''' stop events disarm it, and firing only enqueues ProcessTimeout.
  ''' </summary>
  Protected mProcessTimeOutTimer As New System.Threading.Timer(New TimerCallback(AddressOf ProcessTimedOut), Nothing, Threading.Timeout.Infinite, Threading.Timeout.Infinite)
  ''' <summary>
  ''' Overwritten by every Start method before its event is queued, so the most recent request's
  ''' value is used when the timer is armed.
  ''' </summary>
  Protected mProcessTimeOut_ms As Integer = 20000        ' 20 seconds

  '''''''''''''''''''''''''''''''''''''''''''''''''
  Protected mWriteTagEvent As ManualResetEvent
  ''' <summary>
  ''' mWriteTagEvent and this are manual-reset, so they stay signalled across WaitAny calls. The
  ''' poll event keeps every pass inventorying until a stop or timeout resets it, while the write
  ''' branch resets its event after one attempt.
  ''' </summary>
  Protected mPollReaderEvent As ManualResetEvent
  ''' <summary>
  ''' Auto-reset events signalled when a stop is handled. A signal with no waiter stays set, so a
  ''' later StopReadTagWithWait or StopWriteTagWithWait can return True at once from an earlier
  ''' stop.
  ''' </summary>
  Protected mReadTagStopped As AutoResetEvent
  Protected mWriteTagStopped As AutoResetEvent
  Protected Const ThreadSleep As Integer = 250

  ''' <summary>
  ''' Connect tries these rates in list order, so 9600 is probed before 115200.
  ''' ConnectToSerialNumber tries the caller's rate first and then this list.
  ''' </summary>
  Protected BaudRateList As New List(Of UInteger)({9600UI, 115200UI, 19200UI, 38400UI, 57600UI, 230400UI, 460800UI})
#End Region

#Region "Public Enumerations"
  ''' <summary>
  ''' ReadTagStart, ReadTagWithTID, ReadTagStop, WriteTagStart, ReWriteTagStart and WriteTagStop
  ''' come from the public methods. TagWritten and TagWriteFailed come from the write branch of
  ''' ThreadMain, and ProcessTimeout from the timer.
  ''' </summary>
  Public Enum CtrlEventId
    ReadTagStart
    ReadTagStop
    ReadTag
    ReadTagWithTID
    TagRead

    WriteTagStart
    WriteTagStop
    ReWriteTagStart
    ReWriteTagStop
    TagWritten
    TagWriteFailed

    ProcessTimeout

    GetReaderStatus
  End Enum

#End Region

#Region "Constructors"
  ''' <summary>
  ''' Queue capacity here is 10 versus 5 in the parameterless constructor. That constructor leaves
  ''' the serial number and license code unset, so until a port or serial number is assigned,
  ''' InitEntry reports Faulted and retries about each second.
  ''' </summary>
  Sub New(ByVal ReaderSn As String, ByVal LicenseCode As String)

    mLicenseCode = LicenseCode

    mSerialNumber = ReaderSn
    mEventQueue = New BlockingQueue(Of CtrlEvent)(10) ' we have limited space on this small device.

    mReadTagStopped = New AutoResetEvent(False)
    mWriteTagStopped = New AutoResetEvent(False)
    mPollReaderEvent = New ManualResetEvent(False)
    mWriteTagEvent = New ManualResetEvent(False)
  End Sub

  Sub New()
    mEventQueue = New BlockingQueue(Of CtrlEvent)(5) ' we have some limitations on this small device.

    mReadTagStopped = New AutoResetEvent(False)
    mWriteTagStopped = New AutoResetEvent(False)
    mPollReaderEvent = New ManualResetEvent(False)
    mWriteTagEvent = New ManualResetEvent(False)
  End Sub
#End Region

#Region "Public Properties"
  Public Overrides ReadOnly Property Name() As String
    Get
      Return "Me5Control"
    End Get
  End Property


  ''' <summary>
  ''' True only after InitEntry has built the validator and it reports Valid; each reconnect builds
  ''' a new validator.
  ''' </summary>
  Public ReadOnly Property IsLicensed() As Boolean
    Get
      If mLicValidator Is Nothing Then Return False

      Return mLicValidator.Status = LicenseStatus.Valid
    End Get
  End Property


  ''' <summary>
  ''' The validator's machine code as a string, which Crypto_License builds from the configured
  ''' serial number and the serial reported by the reader; empty before the first connection.
  ''' </summary>
  Public ReadOnly Property Activationkey() As String
    Get
      If mLicValidator Is Nothing Then Return ""

      Return mLicValidator.GetLocalMachineCodeAsString()

    End Get
  End Property

  ''' <summary>
  ''' Get/Set the actual COM port for the connection
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property ComPort() As String
    Get
      Return mComPort
    End Get
    Set(ByVal value As String)
      ' Clearing the serial number makes InitEntry connect by port on its next attempt; an already
      ' open connection is not touched.
      mComPort = value
      mSerialNumber = Nothing
    End Set
  End Property

  ''' <summary>
  ''' In Silverlight world, we cannot get a list of COM ports for the connection from the PC.
  ''' Set the required Serial Number then this class will find the com port that matches the FTDI chip id
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property SerialNumber() As String
    Get
      Return mSerialNumber
    End Get
    Set(ByVal value As String)
      ' Clearing the port makes InitEntry open the reader by FTDI serial number; this value also
      ' becomes the first key of the license machine code.
      mSerialNumber = value
      mComPort = Nothing
    End Set
  End Property


  Public ReadOnly Property IsConnected() As Boolean
    Get
      ' ThreadMain checks this on every pass to decide whether to run InitEntry instead of
      ' processing events.
      Return mMercuryComm IsNot Nothing AndAlso mMercuryComm.IsConnected
    End Get
  End Property

  Public ReadOnly Property IsIdle() As Boolean
    Get
      ' Set on successful init, on stop and on timeout, and cleared when a read or write starts.
      ' The worker writes it, so callers see it change asynchronously.
      Return mIsIdle
    End Get
  End Property

  Public Const MinTxPower_dBm As Double = 10.0
  Public Const MaxTxPower_dBm As Double = 23.0


  Public Property TxPower() As Double
    Get
      Return mTxPower_dBm
    End Get
    Set(ByVal value As Double)
      ' Clamps instead of rejecting: 25 becomes 23 and 5 becomes 10. TxPowerIsValid checks the
      ' same inclusive range without clamping.
      If (value < MinTxPower_dBm) Then
        value = MinTxPower_dBm
      ElseIf (value > MaxTxPower_dBm) Then
        value = MaxTxPower_dBm
      End If

      mTxPower_dBm = value
    End Set
  End Property

  Public Property Antenna() As Antennas
    Get
      Return mAntenna
    End Get
    Set(ByVal value As Antennas)
      mAntenna = value
    End Set
  End Property

  Public Property Gen2Session() As C1G2.Session
    Get
      Return mGen2Session
    End Get
    Set(ByVal value As C1G2.Session)
      mGen2Session = value
    End Set
  End Property

  Public Property Gen2Target() As C1G2.Target
    Get
      Return mGen2Target
    End Get
    Set(ByVal value As C1G2.Target)
      mGen2Target = value
    End Set
  End Property

  Public Property Gen2StartingQ() As Byte
    Get
      Return mGen2StartingQ
    End Get
    Set(ByVal value As Byte)
      ' Values above 15 are ignored and the previous Q is kept; for example, setting 20 after 4
      ' leaves 4.
      If (value >= 0 AndAlso value <= 15) Then
        mGen2StartingQ = value
      End If
    End Set
  End Property
#End Region

#Region "Public Methods"
  ''' <summary>
  ''' ProcessEvent handles both read starts alike, and either way the poll handle runs
  ''' Gen2InventoryWithTIDEntry, so tags come back with TID data.
  ''' </summary>
  Public Sub StartReadWithTID(ByVal Timeout_ms As Integer)

    mProcessTimeOut_ms = Timeout_ms
    mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagWithTID))
  End Sub

  Public Sub StartReadTag(ByVal TimeOut_ms As Integer)

    mProcessTimeOut_ms = TimeOut_ms
    mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagStart))
  End Sub

  ''' <summary>
  ''' Returns False if the worker has not handled the stop within Timeout_ms. The stop request stays
  ''' queued and still takes effect later.
  ''' </summary>
  Public Function StopReadTagWithWait(Optional ByVal Timeout_ms As Integer = 1500) As Boolean
    Dim rv As Boolean = False

    StopReadTag()

    If (mReadTagStopped.WaitOne(Timeout_ms, False)) Then
      rv = True
    Else
      AppLogger.LogMsgUncond(LogLevel.Warning, "ReadTagStopped Timeout")
    End If

    Return rv
  End Function

  Public Sub StopReadTag()
    mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.ReadTagStop), 0)
  End Sub


  ''' <summary>
  ''' TagData words follow the PC word in the written EPC bank. A plain write refuses a tag whose PC
  ''' is already &amp;H3108.
  ''' </summary>
  Public Sub StartWriteTag(ByVal TimeOut_ms As Integer, ByVal TagData() As UInt16)

    mProcessTimeOut_ms = TimeOut_ms
    mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.WriteTagStart, TagData))
  End Sub

  ''' <summary>
  ''' A rewrite requires the tag in the field to carry PC &amp;H3108 already. It keeps that tag's
  ''' EPC elements 3 to 5 in place of TagData elements 3 to 5, so TagData needs at least six
  ''' elements.
  ''' </summary>
  Public Sub StartReWriteTag(ByVal TimeOut_ms As Integer, ByVal TagData() As UInt16)

    mProcessTimeOut_ms = TimeOut_ms
    mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.ReWriteTagStart, TagData))
  End Sub

  ''' <summary>
  ''' Same contract as StopReadTagWithWait, but waits for the worker to handle WriteTagStop.
  ''' </summary>
  Public Function StopWriteTagWithWait(Optional ByVal Timeout_ms As Integer = 1500) As Boolean
    Dim rv As Boolean = False

    StopWriteTag()

    If (mWriteTagStopped.WaitOne(Timeout_ms, False)) Then
      rv = True
    Else
      AppLogger.LogMsgUncond(LogLevel.Warning, "WriteTagStopped Timeout")
    End If

    Return rv
  End Function


  Public Sub StopWriteTag()
    mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.WriteTagStop))
  End Sub

#End Region

#Region "Thread Main Control Loop"
  Protected Overrides Sub ThreadMain()
    ' The order of this array fixes the meaning of WaitAny's result index used in the Select
    ' below, so reorder both together.
    Dim WaitHandles() As WaitHandle = {Me.ShutdownEvent, mEventQueue.WaitDequeue, mWriteTagEvent, mPollReaderEvent}
    Dim IsExiting As Boolean = False
    Dim Ev As CtrlEvent
    Dim WaitRv As Integer = -1

    Do
      Try
        '  Wait for the next message or time out
        If (Me.ShutdownEvent.WaitOne(100, False)) Then
          IsExiting = True

          mWriteTagEvent.Reset()
          mPollReaderEvent.Reset()

          GoTo Exiting
        End If

        ' Execute Init if we are not connected
        If (Not Me.IsConnected) Then
          InitEntry()
          GoTo Exiting
        End If

        ' Process all of the control events that might be in the queue
        While Not mEventQueue.IsEmpty
          Ev = mEventQueue.Dequeue()
          ProcessEvent(Ev)
        End While


        ' Wait for the next event
        WaitRv = WaitHandle.WaitAny(WaitHandles, mWakeupInterval, False)

        Select Case WaitRv
          Case 0
            ' we SHOULD never get here...

          Case 1 ' there is a control event in the queue
            ' nothing required

          Case 2 ' time to write current data to the Tags
            ' On success the branch queues TagWritten, whose handler stops writing and raises
            ' WriteDataResponse. On failure it queues TagWriteFailed, which ProcessEvent takes no
            ' action on.
            Dim DataWritten() As UInt16 = Nothing
            Dim FailedMsg As String = Nothing

            If (Gen2WriteEPCThreadEntry(mTagDataToWrite, DataWritten, FailedMsg)) Then
              mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.TagWritten, DataWritten))
            Else
              mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.TagWriteFailed, FailedMsg))
            End If

            ' Reset after one attempt, so each write start yields at most one write attempt.
            mWriteTagEvent.Reset()

          Case 3 ' time to poll the reader to see if it has any tags that it has read
            Gen2InventoryWithTIDEntry(500)

          ' No handle was signalled for mWakeupInterval. The temperature read doubles as a
          ' liveness check, and a failure disconnects so the next pass runs InitEntry again.
          Case WaitHandle.WaitTimeout
            If (Not mMercuryComm.GetCurrentTemperature(mTempDegreesC)) Then
              RaiseEvent StatusChange(Me, CtrlState.Faulted)
              Disconnect()
            End If

        End Select

' Shared jump target for the shutdown and init paths. An exception raises Faulted but leaves
' IsExiting unchanged, so the loop keeps running.
Exiting:
      Catch ex As Exception
        RaiseEvent StatusChange(Me, CtrlState.Faulted)
        AppLogger.LogMsg(LogLevel.Critical, "M5eControl: Exception in ThreadMain: {0}", ex.Message)
      End Try

    Loop While (Not IsExiting)

    ' After shutdown the reader is closed and ConnectionStatusChanged(False) is raised before
    ' Stopped.
    Disconnect()

    RaiseEvent StatusChange(Me, CtrlState.Stopped)
  End Sub

  Private Sub ProcessEvent(ByVal Ev As CtrlEvent)

    Select Case Ev.EventId
      ' ConfigureReader runs before polling starts so the current power, antenna and Gen2 settings
      ' apply. The timer is rearmed from mProcessTimeOut_ms on each start.
      Case CtrlEventId.ReadTagStart, CtrlEventId.ReadTagWithTID
        ConfigureReader()
        mPollReaderEvent.Set()

        mIsIdle = False
        RaiseEvent StatusChange(Me, CtrlState.ReadingTag)
        mProcessTimeOutTimer.Change(mProcessTimeOut_ms, Threading.Timeout.Infinite)

      ' Runs a single EPC-only inventory synchronously inside the queue drain.
      Case CtrlEventId.ReadTag
        ' currently, no need to process TAG reads as is handled on the poll events
        Gen2InventoryThreadEntry(500)

      Case CtrlEventId.ReadTagStop
        ' Disarms the timer, stops polling, reports Idle and releases any caller blocked in
        ' StopReadTagWithWait.
        mProcessTimeOutTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)

        mPollReaderEvent.Reset()
        RaiseEvent StatusChange(Me, CtrlState.Idle)
        mIsIdle = True
        mReadTagStopped.Set()

      Case CtrlEventId.WriteTagStart, CtrlEventId.ReWriteTagStart
        ' Stores the payload and the rewrite flag for the write branch of ThreadMain, then arms
        ' the timer. The write itself happens when WaitAny next returns index 2.
        mTagDataToWrite = CType(Ev.Data, UInt16())
        mTagRewrite = (Ev.EventId = CtrlEventId.ReWriteTagStart)

        mIsIdle = False
        RaiseEvent StatusChange(Me, CtrlState.WritingTag)

        ConfigureReader()

        mWriteTagEvent.Set()
        mProcessTimeOutTimer.Change(mProcessTimeOut_ms, Threading.Timeout.Infinite)


      Case CtrlEventId.TagWritten
        ' call Write Stop to stop re-writing.
        StopWriteTag()
        RaiseEvent WriteDataResponse(Me, True, TryCast(Ev.Data, UInt16()), Nothing)
      Case CtrlEventId.TagWriteFailed
        Return

      Case CtrlEventId.WriteTagStop, CtrlEventId.ReWriteTagStop
        ' we will only stop the write routine...
        mProcessTimeOutTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)

        mWriteTagEvent.Reset()

        ' A zero wait only tests the poll event. If reading is still active the status returns to
        ' ReadingTag rather than Idle, because writing and polling can be active together.
        If (Not mPollReaderEvent.WaitOne(0, False)) Then
          mIsIdle = True
          RaiseEvent StatusChange(Me, CtrlState.Idle)
        Else
          RaiseEvent StatusChange(Me, CtrlState.ReadingTag)
        End If

        mWriteTagStopped.Set()

      Case CtrlEventId.ProcessTimeout
        ' A timeout ends reading and writing at once. Unlike the stop cases it signals neither
        ' stopped event.
        mIsIdle = True
        mPollReaderEvent.Reset()
        mWriteTagEvent.Reset()
        RaiseEvent StatusChange(Me, CtrlState.Idle)
        RaiseEvent RFIDProcessTimeout(Me)
    End Select
  End Sub
#End Region

#Region "Connection Establishment"
  ''' <summary>
  ''' Runs on the worker when not connected. Any failure leaves the connection closed, so ThreadMain
  ''' calls this again on a later pass.
  ''' </summary>
  Private Sub InitEntry()
    Dim ErrMsg As String = Nothing
    ' Passed ByRef to the connect helpers, which replace it with the rate the reader answered at.
    Dim BaudRate As UInteger = 115200I
    Dim IsGood As Boolean

    RaiseEvent StatusChange(Me, CtrlState.Initializing)

    If (Not String.IsNullOrEmpty(mSerialNumber)) Then
      ErrMsg = ConnectToSerialNumber(mSerialNumber, BaudRate)
    ElseIf (Not String.IsNullOrEmpty(mComPort)) Then
      ErrMsg = Connect(mComPort, BaudRate)
    Else
      ErrMsg = "No ComPort or SerialNumber Set"
    End If

    If (Not String.IsNullOrEmpty(ErrMsg)) Then
      RaiseEvent StatusChange(Me, CtrlState.Faulted)
      ' The one-second sleep paces retries while no reader answers.
      Thread.Sleep(1000)
    Else
      IsGood = False

      If (mMercuryComm.IsConnected) Then

        ' A reader found at another rate is switched to 115200 and dropped, and the next pass
        ' reconnects at the new rate. For example, a reader answering at 9600 gets
        ' SetBaudRate(115200) and a disconnect. If SetBaudRate fails, setup continues at the rate
        ' found.
        If (BaudRate <> 115200I AndAlso mMercuryComm.SetBaudRate(115200I)) Then
          mMercuryComm.Disconnect()

        Else

          ' The keys are the configured serial number and the serial reported by the reader. After
          ' a connect by port the configured serial is Nothing, so only the reader's value
          ' contributes.
          mLicValidator = New Crypto_License(mSerialNumber, mMercuryComm.ReaderSerialNumber)
          mLicValidator.ValidationKey = Licensing.Machine_Data
          mLicValidator.LicenseCode = mLicenseCode


          ' An invalid license passes the machine code in the ErrorMsg argument and sets
          ' ShutdownEvent, so ThreadMain leaves its loop on the next pass.
          If mLicValidator.Status <> LicenseStatus.Valid Then
            ' there is an issue, bug out
            RaiseEvent LicenseValidation(False, mLicValidator.GetLocalMachineCodeAsString())
            Me.ShutdownEvent.Set()
            IsGood = False
          Else

            RaiseEvent LicenseValidation(True, "")
            IsGood = True
          End If


          ' Each setup command runs only if every earlier one succeeded; the first failure falls
          ' through to the disconnect below.
          If (IsGood) Then
            IsGood = mMercuryComm.SetCurrentTagProtocol(TagProtocols.GEN2)
          End If

          If (IsGood) Then
            IsGood = mMercuryComm.SetCurrentRegion(RegionCodes.America)
          End If

          If (IsGood) Then
            IsGood = mMercuryComm.SetReaderConfiguration(ReaderConfigCode.ReaderStatistics, &H1)     ' enables Tx, Rx and Power On Time stats flags
          End If

          If (IsGood) Then
            IsGood = mMercuryComm.SetReaderConfiguration(ReaderConfigCode.TemperatureBehavior, &H1)     ' returns Tx Power values adjusted for temperature
          End If

          If (IsGood) Then
            ' Raised here after the connect helper has already raised it once, this time only when
            ' setup is complete.
            RaiseEvent ConnectionStatusChanged(True)
            RaiseEvent ReaderInformationChange(Me, mMercuryComm.ReaderInfo)
            mIsIdle = True

          Else
            If (mMercuryComm.IsConnected) Then
              mMercuryComm.Disconnect()
            End If
          End If
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' Returns Nothing on success or an error text. It tries each BaudRateList rate in order and
  ''' stops at the first that connects.
  ''' </summary>
  Private Function Connect(ByVal COMPort As String, ByRef BaudRate As UInteger) As String
    Dim rv As String

    If (mMercuryComm Is Nothing) Then
      mMercuryComm = New MercuryComm()
    Else
      mMercuryComm.Disconnect()
    End If


    If (Not String.IsNullOrEmpty(COMPort)) Then
      ' Each rate from the UInteger list is narrowed to Integer for the loop and widened back when
      ' stored in BaudRate.
      For Each Rate As Integer In BaudRateList
        mMercuryComm.Connect(COMPort, Rate)
        If (mMercuryComm.IsConnected) Then
          BaudRate = CUInt(Rate)
          GoTo Connected
        End If
      Next Rate
    End If

Connected:
    RaiseEvent ConnectionStatusChanged(mMercuryComm.IsConnected)


    If (Not mMercuryComm.IsConnected) Then
      rv = "Failed to Connect"
    Else
      rv = Nothing
    End If

    Return rv
  End Function

  ''' <summary>
  ''' Opens the reader through an FTDI USB connection by serial number, first at the caller's rate
  ''' and then at each list rate. It raises ReaderChipIdChange whenever the chip id can be read.
  ''' </summary>
  Private Function ConnectToSerialNumber(ByVal SerialNumber As String, ByRef BaudRate As UInteger) As String
    Dim rv As String
    Dim Port As FTDIUSBConnection


    If (mMercuryComm Is Nothing) Then
      mMercuryComm = New MercuryComm()
    Else
      mMercuryComm.Disconnect()
    End If


    If (Not String.IsNullOrEmpty(SerialNumber)) Then
      ' try the default Baud Rate first
      Port = New FTDIUSBConnection(SerialNumber, BaudRate)
      mMercuryComm.Connect(Port)

      If (mMercuryComm.IsConnected) Then
        Dim ChipId As UInteger = 0
        If (Port.FTDIStream.GetChipID(ChipId)) Then
          RaiseEvent ReaderChipIdChange(Me, ChipId)
        End If

        GoTo Connected
      End If


      For Each Rate As Integer In BaudRateList
        If (Port IsNot Nothing) Then
          Port = Nothing
        End If

        ' Each attempt builds a new FTDIUSBConnection for its rate.
        Port = New FTDIUSBConnection(SerialNumber, CUInt(Rate))

        mMercuryComm.Connect(Port)
        If (mMercuryComm.IsConnected) Then
          Dim ChipId As UInteger = 0
          If (Port.FTDIStream.GetChipID(ChipId)) Then
            RaiseEvent ReaderChipIdChange(Me, ChipId)
          End If

          BaudRate = CUInt(Rate)
          GoTo Connected
        End If
      Next Rate
    End If

Connected:
    RaiseEvent ConnectionStatusChanged(mMercuryComm.IsConnected)


    If (Not mMercuryComm.IsConnected) Then
      rv = "Failed to Connect"
    Else
      rv = Nothing
    End If

    Return rv
  End Function
#End Region

#Region "Connection Teardown"
  ''' <summary>
  ''' Raises ConnectionStatusChanged(False) on every call, even when already disconnected, and
  ''' returns 0 in every case.
  ''' </summary>
  Private Function Disconnect() As Integer

    If (mMercuryComm IsNot Nothing AndAlso mMercuryComm.IsConnected) Then
      mMercuryComm.Disconnect()
    End If

    RaiseEvent ConnectionStatusChanged(False)


    Return 0
  End Function
#End Region


#Region "Private Methods"
  Private Sub ConfigureReader()

    ' Power is sent scaled by 100, so 22 becomes 2200 and 10.5 becomes 1050. mAntenna is passed
    ' for both antenna arguments.
    mMercuryComm.SetWriteTxPower(CUShort(mTxPower_dBm * 100I))
    mMercuryComm.SetReadTxPower(CUShort(mTxPower_dBm * 100I))
    mMercuryComm.SetSingleTagAntennaPort(mAntenna, mAntenna)

    mMercuryComm.SetProtocolConfiguration(ProtocolValue.GEN2, CByte(C1G2.Configuration.Command_Session), Nothing, CByte(mGen2Session))
    mMercuryComm.SetProtocolConfiguration(ProtocolValue.GEN2, CByte(C1G2.Configuration.TagEncoding), 0, Nothing)
    mMercuryComm.SetProtocolConfiguration(ProtocolValue.GEN2, CByte(C1G2.Configuration.TargetSL), 1, CByte(mGen2Target))
    mMercuryComm.SetProtocolConfiguration(ProtocolValue.GEN2, CByte(C1G2.Configuration.QCyclesInventory), Nothing, 1)   ' this is a critical setup parameter needed for reliable RFID data collection

  End Sub


  ''' <summary>
  ''' Raises RFIDTagsRead in every case, with an empty list when nothing was read or an error or
  ''' exception occurred, so listeners get one callback per inventory.
  ''' </summary>
  Private Sub Gen2InventoryThreadEntry(Optional ByVal Timeout_ms As UInt16 = 500)
    Dim TagList As New List(Of C1G2.RFIDTag)         ' the list we get back from the read
    Dim ReadList As New List(Of C1G2.RFIDTag)        ' the list of valid reads that we allow to process
    Dim TagsRead As Byte
    Dim WasGood As Boolean = False

    Try
      WasGood = mMercuryComm.ClearTagBuffer()
      ' gotta make sure that we have read a tag or if we are just timing out with no tag.

      WasGood = mMercuryComm.ReadTagMultiple(TagsRead, Timeout_ms)

      If (WasGood AndAlso TagsRead > 0) Then       ' just cause we get a 'good'return from the read, does not mean we have a TAG, if no tag not good return.... go figure!...
        WasGood = mMercuryComm.GetTagsInBuffer(MetaDataFlags.PROTOCOL, TagList)
      End If

      ' A failed call counts as a fault only when the reader reported a non-zero status, so a
      ' clean read with no tags raises no fault.
      If (Not WasGood AndAlso mMercuryComm.LastStatusCode <> 0) Then
        RaiseEvent StatusChange(Me, CtrlState.Faulted)
      End If


      ReadList.AddRange(TagList)

    Catch ex As Exception
      AppLogger.LogMsg(LogLevel.Critical, "Me5Control: Exception in Gen2InventoryThreadEntry: {0}", ex.Message)
      RaiseEvent StatusChange(Me, CtrlState.Faulted)
    End Try

    RaiseEvent RFIDTagsRead(Me, ReadList)
  End Sub

  ''' <summary>
  ''' Same flow as Gen2InventoryThreadEntry, but each tag is read together with TID bank data from
  ''' address 0 with length 6, and the DATA metadata flag returns that data in the tag list.
  ''' </summary>
  Private Sub Gen2InventoryWithTIDEntry(Optional ByVal Timeout_ms As UInt16 = 500)
    Dim TagList As New List(Of C1G2.RFIDTag)         ' the list we get back from the read
    Dim ReadList As New List(Of C1G2.RFIDTag)        ' the list of valid reads that we allow to process
    Dim TagsRead As Byte
    Dim WasGood As Boolean = False

    Try
      WasGood = mMercuryComm.ClearTagBuffer()


      WasGood = mMercuryComm.ReadTagMultipleWithData(C1G2.MemoryBank.TID, CUInt(0), CByte(6), TagsRead, Timeout_ms)

      If (WasGood AndAlso TagsRead > 0) Then       ' just cause we get a 'good'return from the read, does not mean we have a TAG, if no tag not good return.... go figure!...
        WasGood = mMercuryComm.GetTagsInBuffer(MetaDataFlags.PROTOCOL Or MetaDataFlags.DATA, TagList)
      End If

      ' call fails 
      If (Not WasGood AndAlso mMercuryComm.LastStatusCode <> 0) Then
        RaiseEvent StatusChange(Me, CtrlState.Faulted)
      End If

      ReadList.AddRange(TagList)

    Catch ex As Exception
      AppLogger.LogMsg(LogLevel.Critical, "Me5Control: Exception in Gen2InventoryThreadEntry: {0}", ex.Message)
      RaiseEvent StatusChange(Me, CtrlState.Faulted)
    End Try

    RaiseEvent RFIDTagsRead(Me, ReadList)
  End Sub


  ''' <summary>
  ''' Returns True only when one tag is in the field, its PC word matches the write mode and the
  ''' EPC_and_PC write succeeds; every False return sets FailedMsg. DataWritten gets TagData.Length
  ''' + 1 elements: six TagData words give indices 0 to 6, with the PC at 0 and TagData at 1 to 6.
  ''' </summary>
  Private Function Gen2WriteEPCThreadEntry(ByVal TagData() As UInt16, ByRef DataWritten() As UInt16, ByRef FailedMsg As String) As Boolean
    Dim TagsFound As Byte
    Dim rv As Boolean

    Try

      ' all data is 2 bytes + Data Length of Words. So our addresses are always in increments of 2.
      ReDim DataWritten(TagData.Length)        ' Add 1 to data length to account for Gen2PC 
      FailedMsg = Nothing

      mMercuryComm.ClearTagBuffer()

      ' The tag count is checked both from the read result and from the buffer, so the write goes
      ' ahead only with exactly one tag.
      If (Not mMercuryComm.ReadTagMultiple(TagsFound, 500)) Then
        FailedMsg = "Error Reading Tags in the field"
        Return False
      ElseIf (TagsFound = 0) Then
        FailedMsg = "No Tags detected in the field"
        Return False
      ElseIf (TagsFound > 1) Then
        FailedMsg = "More than 1 Tag in the field"
        Return False
      End If

      Dim TagList As List(Of C1G2.RFIDTag) = Nothing
      If (Not mMercuryComm.GetTagsInBuffer(MetaDataFlags.NONE, TagList)) Then
        FailedMsg = "Error Retrieving Tags in the buffer"
        Return False
      ElseIf (TagList Is Nothing OrElse TagList.Count = 0) Then
        FailedMsg = "No Tags in Inventory Tag List"
        Return False
      ElseIf (TagList.Count > 1) Then
        FailedMsg = "Too Many tags in the Inventory Tag List"
        Return False
      End If


      ' A new write refuses a tag whose PC word is already &H3108, while a rewrite accepts only
      ' such a tag.
      If (Not mTagRewrite) Then
        ' on write new tag, check to make sure we actually have a tag that has not been encoded...
        If (TagList(0).Gen2PC = &H3108) Then
          FailedMsg = "Tag in field is already encoded as an AWC-96 tag"
          Return False
        End If
      Else
        If (TagList(0).Gen2PC <> &H3108) Then
          FailedMsg = "Tag in field is NOT encoded as an AWC-96 tag"
          Return False
        End If
      End If

      DataWritten(0) = &H3108 ' This is the Gen-2 Pc Value.
      For II As Integer = 1 To TagData.Length
        DataWritten(II) = TagData(II - 1)
      Next II

      If (mTagRewrite) Then         ' we just need to transfer the data direct from the original tag.
        ' On a rewrite, DataWritten 4 to 6 (TagData 3 to 5) take the tag's current EPC elements 3
        ' to 5, so those values carry over. A TagData shorter than six elements throws here and
        ' ends with the internal error text.
        DataWritten(4) = TagList(0).EPC(3)
        DataWritten(5) = TagList(0).EPC(4)
        DataWritten(6) = TagList(0).EPC(5)
      End If

      If (Not mMercuryComm.C1G2WriteMemoryBank(1UI, C1G2.MemoryBank.EPC_and_PC, 0UI, DataWritten)) Then
        FailedMsg = "Tag Write Failed!"
        Return False
      End If

      ' at this point we have at least written all of the data back to the tag. In theory, it is verified good on the return. If the write fails, then we get an error.

      rv = True

    Catch ex As Exception
      ' Any exception, including those from the reader calls, ends here with a generic message and
      ' False.
      FailedMsg = "Internal 'Gen2WriteEPC' Error"
      rv = False
    End Try

    Return rv
  End Function


  Private Sub UpdateReaderInformationThreadEntry()
    ' Queries the bootloader version, then raises ReaderInformationChange with the refreshed info,
    ' or Faulted if the query fails.
    If (Not mMercuryComm.GetBootLoaderVersion()) Then
      RaiseEvent StatusChange(Me, CtrlState.Faulted)
    Else
      RaiseEvent ReaderInformationChange(Me, mMercuryComm.ReaderInfo)
    End If
  End Sub

  ''' <summary>
  ''' Runs on a timer thread, so it only queues ProcessTimeout and leaves the state changes to
  ''' ProcessEvent on the worker.
  ''' </summary>
  Private Sub ProcessTimedOut(ByVal state As Object)
    mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.ProcessTimeout))
  End Sub


#End Region

#Region "Shared Methods"
  Public Shared Function DetectUSBReader(ByRef SerialNumber As String) As Boolean
    Dim devInfo As FTDI.DeviceInfo = Nothing

    ' SerialNumber is left unchanged when no matching device is found.
    FTDIUSBPort.FindByID(&H403A629UI, devInfo)
    If (devInfo IsNot Nothing) Then SerialNumber = devInfo.SerialNumber

    Return devInfo IsNot Nothing
  End Function

  ''' <summary>
  ''' Opens a temporary MercuryComm on the port without a baud rate argument, reports whether it
  ''' connected and closes it. Exceptions give False, and the instance's own connection is not
  ''' involved.
  ''' </summary>
  Public Shared Function DetectReader(ByVal ComPort As String) As Boolean
    Dim rv As Boolean = False
    Dim TempMc As MercuryComm = New MercuryComm()

    Try
      TempMc.Connect(ComPort)
      rv = TempMc.IsConnected
      TempMc.Disconnect()
      TempMc = Nothing

    Catch ex As Exception
      rv = False
    End Try

    Return rv
  End Function

  Public Shared Function TxPowerIsValid(ByVal TxPower As Double) As Boolean
    ' Inclusive range check: 10 and 23 are valid and 23.5 is not. The TxPower setter clamps
    ' instead.
    Return MinTxPower_dBm <= TxPower And TxPower <= MaxTxPower_dBm
  End Function

#End Region

#Region "Internal Classes"
  ''' <summary>
  ''' License validator whose machine code comes from the two keys it is built with. InitEntry
  ''' passes the configured serial number and the reader's serial number.
  ''' </summary>
  Public Class Crypto_License
    Inherits CryptoLicense

    Dim mKey1 As String
    Dim mKey2 As String

    Public Overrides Function GetLocalMachineCode() As Byte()

      Dim MachineCode As Byte() = Nothing
      Dim ValueToEncode As String

      ' Format puts Key1 before Key2, so keys "A" and "B" give "A#B", encoded as UTF-8. A Nothing
      ' key adds nothing, so Nothing and "B" give "#B".
      ValueToEncode = String.Format("{1}#{0}", mKey2, mKey1)
      If Not String.IsNullOrWhiteSpace(ValueToEncode) Then
        MachineCode = System.Text.Encoding.UTF8.GetBytes(ValueToEncode)
      End If

      Return MachineCode

    End Function


    Sub New(ByVal Key1 As String, ByVal Key2 As String)
      MyBase.New()
      mKey1 = Key1
      mKey2 = Key2

    End Sub
  End Class

  ''' <summary>
  ''' Holds the ValidationKey constant that InitEntry assigns to each new validator.
  ''' </summary>
  Friend Class Licensing
    Friend Const Machine_Data As String = "<validation-key>"
    Private Const Machine_Key As String = "<machine-key>"

  End Class


#End Region

End Class
