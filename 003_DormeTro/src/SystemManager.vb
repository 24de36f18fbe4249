' Drives an LLRP RFID reader for any reader type other than RG900 and re-raises its activity as
' this class's own events; for RG900 the reader methods do nothing. Startup_RFIDReader builds the
' reader control from App.Configuration, hooks its connection, state and tag events, and starts
' it. Each connect applies the antenna settings and raises OnLine. State changes are mapped to
' CtrlState and set the auto-scan flag. Observed tags become a TID list raised through TagRead.
' ShutdownReader and Close unhook and release the control, and two shared helpers format exception
' chains and convert loose values to Boolean.
Option Explicit On
Option Strict On

Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.Logger.AppLogger

Public Class SystemManager

    Enum ReaderType
        RG900
        Impinj
    End Enum

    ''' <summary>
    ''' Covers both reader states forwarded from the LLRP control and the OnLine/Stopped states
    ''' raised on connection changes.
    ''' </summary>
    Enum CtrlState
        Idle
        Initializing
        ReadingTag
        WritingTag
        RewritingTag
        FinishRecodingTag
        Gen2Inventory
        Gen2AutoInventory
        GetReaderStatus
        Gen2WriteEPC
        OnLine
        Stopped
        Faulted
    End Enum

    Delegate Sub LicenseValidationDelegate(ByVal isValid As Boolean, ByVal ErrMsg As String)
    Public Event LicenseValidation As LicenseValidationDelegate

    Delegate Sub TagReadDelegate(ByVal TIDs As List(Of String))
    Public Event TagRead As TagReadDelegate

    Delegate Sub StatusChangeDelegate(ByVal SysMgr As SystemManager, ByVal Status As CtrlState)
    Public Event StatusChange As StatusChangeDelegate

    Public Reader_Type As ReaderType

    Public WithEvents mImpinj As LLRPControl
    ''' <summary>
    ''' Holds the last mapped reader state; StatusChange handlers receive it after each reader state
    ''' change.
    ''' </summary>
    Private ReaderStatus_Imping As LLRPControl.CtrlState
    Private ReaderStatus As CtrlState

    ''' <summary>
    ''' For non-RG900 readers this reads the live flag from the control and caches it in
    ''' mIsConnected; for RG900 it returns the cached value unchanged.
    ''' </summary>
    Public ReadOnly Property isConnected As Boolean
        Get

            If Not Reader_Type = ReaderType.RG900 Then
                If Not mImpinj Is Nothing Then
                    mIsConnected = Me.mImpinj.IsConnected
                Else
                    mIsConnected = False
                End If
            End If
            Return mIsConnected
        End Get
    End Property
    Private TIDList As List(Of String)

    Private mIsConnected As Boolean = False
    ''' <summary>
    ''' Set only by MRFIDCtrl_StateChange: True while the reader reports Running, False for any
    ''' other state.
    ''' </summary>
    Private mIsAutoScanning As Boolean = False

    Public ReadOnly Property isAutoScanning As Boolean
        Get
            Return mIsAutoScanning
        End Get
    End Property

    Public Property LicenseKey As String
        Get
            Return mLicenseKey
        End Get

        Set(value As String)
            mLicenseKey = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a control for the given address but neither hooks its events nor starts it; the
    ''' result is True whenever the constructor returns, and False only when it throws.
    ''' </summary>
    Public Function InitImpinj(IPAddr As String) As Boolean
        Dim rtn As Boolean = False

        Try
            mImpinj = New LLRPControl(IPAddr)


            If Not mImpinj Is Nothing Then rtn = True

        Catch ex As Exception
            LogMsgUncond(LogLevel.Err, "Error in InitImpinj:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try

        Return rtn

    End Function
    Private mLicenseKey As String = Nothing

    ''' <summary>
    ''' Starts unsignalled; Startup_RFIDReader sets it and ShutdownReader resets it and then waits
    ''' on it through whSystemManagerShutdown, which refers to the same object.
    ''' </summary>
    Private mreSystemManagerShutdown As New System.Threading.ManualResetEvent(False)
    Private whSystemManagerShutdown As System.Threading.WaitHandle

    Public Sub Startup_RFIDReader()

        Try
            whSystemManagerShutdown = mreSystemManagerShutdown
            mreSystemManagerShutdown.Set()

            ' An existing control is unhooked before shutdown so that its late events no longer
            ' reach this manager, and then it is replaced by a fresh one.
            If Not Reader_Type = ReaderType.RG900 Then
                If Not Me.mImpinj Is Nothing Then
                    RemoveHandler Me.mImpinj.ConnectionStatusChanged, AddressOf MRFIDCtrl_ConnectionStatusChanged
                    RemoveHandler Me.mImpinj.StatusChange, AddressOf MRFIDCtrl_StateChange
                    RemoveHandler Me.mImpinj.TagsObserved, AddressOf MRFIDCtrl_RFIDTagsObserved
                    Me.mImpinj.Shutdown()
                    Me.mImpinj = Nothing
                End If

                LogMsg(LogLevel.Dbg, "SystemManager.Startup_RFIDReader:  rfidmgr.LicsnseKey: {0}", mLicenseKey)
                LogMsg(LogLevel.Dbg, "SystemManager.Startup_RFIDReader:  rfidmgr.ReaderAddress: {0}", App.Configuration.ReaderAddress)

                Me.mImpinj = New LLRPControl(App.Configuration.ReaderAddress)

                Dim rfidmode As New LLRPControl.RFIDMode
                ' Maps the configured text to a reader mode; unknown or empty text falls back to
                ' AutoSet, so a typo silently selects AutoSet.
                Select Case App.Configuration.RFID_ReaderMode
                    Case "MaxThroughput"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxThroughput
                    Case "HybridMode"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.HybridMode
                    Case "DenseReader_M4"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M4
                    Case "DenseReader_M8"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.DenseReader_M8
                    Case "MaxMiller"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.MaxMiller
                    Case "AutoSet"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet
                    Case "AutoSet_Statid"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Statid
                    Case "AutoSet_Static_Fast"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_Fast
                    Case "AutoSet_Static_DRM"
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet_Static_DRM
                    Case Else
                        rfidmode.ReaderMode = LLRPControl.RFIDMode.RFIDModeIdentifier.AutoSet
                End Select

                ' Unmatched search-mode text defaults to Single_Target.
                Select Case App.Configuration.RFID_SearchMode
                    Case "Reader_Selected"
                        rfidmode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Reader_Selected
                    Case "Single_Target"
                        rfidmode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target
                    Case "Dual_Target"
                        rfidmode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Dual_Target
                    Case "Single_Target_With_Suppression"
                        rfidmode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target_With_Suppression
                    Case Else
                        rfidmode.SearchMode = LLRPControl.RFIDMode.RFIDSearchMode.Single_Target
                End Select

                ' Unmatched session text defaults to Session1, e.g. "session1" in lower case also
                ' ends up as Session1 only through this default, since Select Case matches
                ' case-sensitively here.
                Select Case App.Configuration.RFID_Session
                    Case "Session0"
                        rfidmode.Session = LLRPControl.RFIDMode.RFIDSession.Session0
                    Case "Session1"
                        rfidmode.Session = LLRPControl.RFIDMode.RFIDSession.Session1
                    Case "Session2"
                        rfidmode.Session = LLRPControl.RFIDMode.RFIDSession.Session2
                    Case "Session3"
                        rfidmode.Session = LLRPControl.RFIDMode.RFIDSession.Session3
                    Case Else
                        rfidmode.Session = LLRPControl.RFIDMode.RFIDSession.Session1
                End Select

                ' The mode is applied before Start so that the reader starts with it.
                Me.mImpinj.SetRFIDConfig(rfidmode.ReaderMode, rfidmode.Session, rfidmode.SearchMode)

                ' Handlers are attached before Start so that events raised once the reader starts
                ' are received.
                AddHandler Me.mImpinj.ConnectionStatusChanged, AddressOf MRFIDCtrl_ConnectionStatusChanged
                AddHandler Me.mImpinj.StatusChange, AddressOf MRFIDCtrl_StateChange
                AddHandler Me.mImpinj.TagsObserved, AddressOf MRFIDCtrl_RFIDTagsObserved

                Me.mImpinj.Start()
            End If


        Catch ex As Exception
            LogMsgUncond(LogLevel.Err, "Error in SystemManager.Startup_Reader:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Public Sub ShutdownReader()

        Try

            ' Reading is stopped first, while the control and its handlers still exist.
            Disable_RFIDAutoScan()

            mreSystemManagerShutdown.Reset()
            If Not Reader_Type = ReaderType.RG900 Then
                If Not Me.mImpinj Is Nothing Then

                    RemoveHandler Me.mImpinj.ConnectionStatusChanged, AddressOf MRFIDCtrl_ConnectionStatusChanged
                    RemoveHandler Me.mImpinj.StatusChange, AddressOf MRFIDCtrl_StateChange
                    RemoveHandler Me.mImpinj.TagsObserved, AddressOf MRFIDCtrl_RFIDTagsObserved

                    Me.mImpinj.ShutdownWithWait(200)

                    ' The event was reset just above, so this blocks up to 2000 ms unless the
                    ' event is set again in the meantime.
                    whSystemManagerShutdown.WaitOne(2000, False)
                    Me.mImpinj = Nothing
                End If
            End If
        Catch ex As Exception
            LogMsgUncond(LogLevel.Err, "Error in ShutdownReader:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Clears all antenna settings and then configures ports 1 to 4 from the configuration; a value
    ''' that CBool, CDbl or CInt cannot convert throws out of this method, leaving later ports
    ''' unset.
    ''' </summary>
    Public Sub SetReaderAntennaConfiguration()

        If Not Me.mImpinj Is Nothing Then

            Me.mImpinj.ClearAntennaConfiguration()

            Me.mImpinj.SetAntennaConfiguration(1,
                                           CBool(App.Configuration.Ant1Enabled),
                                           CDbl(App.Configuration.Ant1TxPower),
                                           CInt(App.Configuration.Ant1Sensitivity))

            Me.mImpinj.SetAntennaConfiguration(2,
                                           CBool(App.Configuration.Ant2Enabled),
                                           CDbl(App.Configuration.Ant2TxPower),
                                           CInt(App.Configuration.Ant2Sensitivity))

            Me.mImpinj.SetAntennaConfiguration(3,
                                           CBool(App.Configuration.Ant3Enabled),
                                           CDbl(App.Configuration.Ant3TxPower),
                                           CInt(App.Configuration.Ant3Sensitivity))

            Me.mImpinj.SetAntennaConfiguration(4,
                                           CBool(App.Configuration.Ant4Enabled),
                                           CDbl(App.Configuration.Ant4TxPower),
                                           CInt(App.Configuration.Ant4Sensitivity))

        End If
    End Sub

    ''' <summary>
    ''' Unlike ShutdownReader, this leaves the event handlers attached and ignores the reader type.
    ''' </summary>
    Public Sub Close()

        Try
            Dim c As Integer = 0
            c = 0

            If Not Me.mImpinj Is Nothing Then
                mImpinj.ShutdownWithWait(2000)

                ' Polls at most 8 times: c reaches 8 after the eighth 250 ms sleep and the loop
                ' exits, so the extra wait is capped at about 2 seconds.
                While mImpinj.IsRunning
                    c += 1
                    System.Threading.Thread.Sleep(250)
                    If c > 7 Then
                        Exit While
                    End If
                End While

                Me.mImpinj = Nothing
            End If

        Catch ex As Exception
            LogMsgUncond(LogLevel.Err, "Error in Close:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try

    End Sub


    ''' <summary>
    ''' Does nothing while auto-scanning is already reported or when the reader is not connected;
    ''' the flag itself changes only when the reader later reports Running.
    ''' </summary>
    Public Sub Enable_RFIDAutoScan()
        If Not isAutoScanning Then
            If Not Reader_Type = ReaderType.RG900 Then
                If Not mImpinj Is Nothing AndAlso mImpinj.IsConnected Then mImpinj.EnableRead(LLRPControl.CtrlEventId.EnableRead)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the reader to stop only if it is currently marked as auto-scanning and is both
    ''' connected and running.
    ''' </summary>
    Public Sub Disable_RFIDAutoScan()
        If mIsAutoScanning Then
            If Not Reader_Type = ReaderType.RG900 Then
                If Not mImpinj Is Nothing Then
                    If mImpinj.IsConnected AndAlso mImpinj.IsRunning Then
                        mImpinj.DisableRead()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a new list on every call, so each TagRead subscriber gets its own list. Blank or
    ''' whitespace-only TIDs are dropped, and the event still fires when nothing is left.
    ''' </summary>
    Private Sub MRFIDCtrl_RFIDTagsObserved(sender As Object, ByVal TagActivity As ArrayList)
        Try
            TIDList = New List(Of String)
            TIDList.Clear()

            Dim s As LLRPControl.TagActivity

            For Each s In TagActivity

                If s.SerializedTIDString().Trim() <> "" Then
                    TIDList.Add(s.SerializedTIDString())
                End If

            Next

            HandleTagRead(TIDList)

        Catch ex As Exception
            ' Shows a modal message box, which blocks this handler until it is dismissed.
            MsgBox(ex.Message)
            LogMsgUncond(LogLevel.Err, "Error in mImpinjCtrl_HandleTagRead:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub HandleTagRead(ByVal Tags As List(Of String))
        RaiseEvent TagRead(Tags)
    End Sub

    Private Sub MRFIDCtrl_StateChange(sender As LLRPControl, Status As LLRPControl.CtrlState)

        Try

            ' LLRP states not listed here leave ReaderStatus at its previous value, and that value
            ' is raised again below.
            Select Case Status
                Case LLRPControl.CtrlState.Faulted
                    ReaderStatus = CtrlState.Faulted
                Case LLRPControl.CtrlState.Running
                    ReaderStatus = CtrlState.ReadingTag
                Case LLRPControl.CtrlState.Idle
                    ReaderStatus = CtrlState.Idle
                Case LLRPControl.CtrlState.Stopped
                    ReaderStatus = CtrlState.Stopped
                Case LLRPControl.CtrlState.Initializing
                    ReaderStatus = CtrlState.Initializing
            End Select

            If Status = LLRPControl.CtrlState.Running Then
                mIsAutoScanning = True
            Else
                mIsAutoScanning = False
            End If

            RaiseEvent StatusChange(Me, ReaderStatus)

        Catch ex As Exception
            LogMsgUncond(LogLevel.Err, "Error in mImpinj_StatusChanged:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Antenna settings are reapplied on every connect, before OnLine is raised, so listeners see
    ''' OnLine only after configuration. A configuration error is logged at Inf level, and OnLine is
    ''' then not raised.
    ''' </summary>
    Private Sub MRFIDCtrl_ConnectionStatusChanged(ByVal IsConnected As Boolean)
        Try

            If IsConnected Then

                SetReaderAntennaConfiguration()

                RaiseEvent StatusChange(Me, CtrlState.OnLine)

            Else
                RaiseEvent StatusChange(Me, CtrlState.Stopped)

            End If
            ' Pumps pending Windows messages so that UI updates triggered by the event can run.
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            LogMsg(LogLevel.Inf, "Exception: mImpinj_ConnectionStatusChanged: {0}", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the exception and its InnerException chain outermost first, with one line per level,
    ''' e.g. a wrapper around an IOException gives two lines with the wrapper first. ex must not be
    ''' Nothing, because the first pass reads it unconditionally.
    ''' </summary>
    Public Shared Function getFullErrorMessage(ByVal ex As Exception) As String

        Dim e As New System.Text.StringBuilder("")
        Dim innerException As Exception = ex

        Do
            If Not innerException.TargetSite Is Nothing Then
                ' TargetSite can be Nothing, for example on an exception that was created but
                ' never thrown; that case takes the other branch.
                e.AppendFormat("   [{0}.{1}()][{2}] {3}" & vbCrLf, innerException.TargetSite.ReflectedType.FullName, innerException.TargetSite.Name, innerException.GetType().Name, innerException.Message)
            Else
                e.AppendFormat("   [TargetSite Not Found][{0}]  {1}" & vbCrLf, innerException.GetType().Name, innerException.Message)
            End If
            innerException = innerException.InnerException
        Loop While (Not innerException Is Nothing)

        innerException = Nothing

        Return e.ToString()

    End Function


    ''' <summary>
    ''' Nothing and DBNull give False. Numbers give False only when zero, e.g. "0" gives False and
    ''' "2" gives True. Otherwise only text equal to TRUE, ignoring case and surrounding spaces,
    ''' gives True, so " true " is True and "yes" is False.
    ''' </summary>
    Public Shared Function anythingToBoolean(sValue As Object) As Boolean

        Try

            If sValue Is Nothing Then Return False
            If sValue Is DBNull.Value Then Return False
            If IsNumeric(sValue) Then
                ' A numeric value outside the Long range, such as "1e30", makes CLng throw; the
                ' catch below rethrows it wrapped.
                If CLng(sValue) = 0 Then Return False
                Return True
            End If
            If sValue.ToString.Trim.ToUpper = "TRUE" Then Return True
            Return False

        Catch ex As Exception
            ' StackFrame().GetMethod() resolves to this method, so the message names
            ' anythingToBoolean, and the original exception is kept as the inner exception.
            Throw New Exception("Error in " & New System.Diagnostics.StackFrame().GetMethod().Name & "().", ex)
        End Try

    End Function


End Class
