' Writes log messages to a Windows event log, mapping each level to an event entry type and
' storing the level's numeric value as the entry's category. Construction registers an event
' source, the assembly name by default, under the target log and creates that source when it is
' missing; any failure there is swallowed. LogMessage returns False on failure so the base class
' can pass the message to its alternate logger.
#Region "WindowsEventLogLogger"
Namespace Logger
Public Class WindowsEventLogLogger : Inherits Logger

    ' Data Area

    Public Const DEFAULT_SYSTEM_EVENT_LOG_NAME As String = "Application"

    ' The Windows Event Log
    Protected mEventLog As New System.Diagnostics.EventLog()
    Protected mLogName As String = DEFAULT_SYSTEM_EVENT_LOG_NAME


    ' Constructors

    Public Sub New()
        InitEventLog()
    End Sub

    Public Sub New(ByVal LogLevel As LogLevel)
        MyBase.New(LogLevel)
        InitEventLog()
    End Sub

    Public Sub New(ByVal LogLevel As LogLevel, ByVal Source As String)
        MyBase.New(LogLevel)
        ' This overload skips InitEventLog, so only the given source is registered, not the
        ' assembly name.
        SetEventSource(Source)
    End Sub

    Public Sub New(ByVal LogLevel As LogLevel, ByVal Source As String, ByVal LogName As String)
        MyBase.New(LogLevel)
        ' The log name must be set first, because SetEventSource creates a missing source under
        ' mLogName.
        SetEventLogName(LogName)
        SetEventSource(Source)
    End Sub


    ' Properties


    Public Property Source() As String
        Get
            Return mEventLog.Source
        End Get
        Set(ByVal value As String)
            SetEventSource(value)
        End Set
    End Property

    Public Property LogName() As String
        Get
            Return mEventLog.Log
        End Get
        Set(ByVal value As String)
            SetEventLogName(value)
        End Set
    End Property


    ' Methods


    Public Sub SetEventSource(ByVal Source As String)
        Try
            ' A source that already exists anywhere is reused as is, keeping the log it was first
            ' created under.
            If (Not EventLog.SourceExists(Source)) Then _
                EventLog.CreateEventSource(Source, mLogName)
            mEventLog.Source = Source
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SetEventLogName(ByVal LogName As String)
        mLogName = LogName
        mEventLog.Log = LogName
    End Sub


    ''' <summary>
    ''' Log to the Windows Event Log
    ''' </summary>
    Protected Friend Overrides Function LogMessage(ByVal Timestamp As DateTime, _
        ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean

        Try
            ' The event ID is always 0. A bad format string or a failed write is caught here, and
            ' the False result lets LogTheMessage fall back.
            mEventLog.WriteEntry(String.Format(Fmt, Params), LogLevelToEventLogEntryType(Level), 0, CShort(Level))
            Return True
        Catch ex As Exception
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Translate LogLevel to an EventLogEntryType
    ''' </summary>
    Protected Function LogLevelToEventLogEntryType(ByVal Level As LogLevel) As EventLogEntryType

        ' Critical and Error both map to Error. Configuration and any unlisted level map to
        ' Information.
        Select Case Level
            Case LogLevel.Critical
                Return EventLogEntryType.Error
            Case LogLevel.Error
                Return EventLogEntryType.Error
            Case LogLevel.Warning
                Return EventLogEntryType.Warning
            Case LogLevel.Information
                Return EventLogEntryType.Information
            Case LogLevel.Configuration
                Return EventLogEntryType.Information
            Case Else
                Return EventLogEntryType.Information
        End Select

    End Function


    ''' <summary>
    ''' Initialize the windows event log
    ''' </summary>
    Protected Sub InitEventLog()

        SetEventSource(My.Application.Info.AssemblyName)

    End Sub

End Class
End Namespace
#End Region
