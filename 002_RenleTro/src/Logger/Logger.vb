#Region "Logger"
Namespace Logger
''' <summary>
''' Base for loggers. It filters by level, formats messages, and passes failures on to one alternate
''' logger.
''' </summary>
Public MustInherit Class Logger

    ' Data Area

    Protected mCurrentLogLevel As LogLevel = LogLevel.Error
    ''' <summary>
    ''' This is the fallback when LogMessage returns False or throws. With Nothing, failed messages
    ''' are dropped.
    ''' </summary>
    Protected mAltLogger As Logger = Nothing
    Protected mTimestampFormat As String = "yyyy-MM-dd HH:mm:ss"


    ' Constructors

    Public Sub New()
        mCurrentLogLevel = LogLevel.Error
        mAltLogger = Nothing
    End Sub

    Public Sub New(ByVal AltLogger As Logger)
        mCurrentLogLevel = LogLevel.Error
        mAltLogger = AltLogger
    End Sub

    Public Sub New(ByVal LogLevel As LogLevel)
        CurrentLogLevel = LogLevel
        mAltLogger = Nothing
    End Sub

    Public Sub New(ByVal LogLevel As LogLevel, ByVal AltLogger As Logger)
        CurrentLogLevel = LogLevel
        mAltLogger = AltLogger
    End Sub


    ' Properties


    Public Property CurrentLogLevel() As LogLevel
        Get
            Return mCurrentLogLevel
        End Get
        Set(ByVal value As LogLevel)
            mCurrentLogLevel = value
        End Set
    End Property

    Public Property TimestampFormat() As String
        Get
            Return mTimestampFormat
        End Get
        Set(ByVal value As String)
            mTimestampFormat = value
        End Set
    End Property


    ' Methods


    ' Method to log messages
    Public Sub LogMsg(ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object)

        ' A message passes when its level value is at or below the current level, so raising
        ' CurrentLogLevel lets more levels through. The default is Error.
        If (Level <= mCurrentLogLevel) Then
            LogMsgUncond(Level, Fmt, Params)
        End If

    End Sub


    ' Log unconditionally
    Public Sub LogMsgUncond(ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object)
        ' Every exception is swallowed so logging never throws into the caller.
        Try
            ' Params is passed on as the same array, because VB does not wrap an array argument to
            ' a ParamArray parameter again.
            LogTheMessage(DateTime.Now(), Level, Fmt, Params)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Log the message. If there is an exception, or it failed, log the message to the alternate logger
    ''' (if any).
    ''' </summary>
    ''' <param name="Timestamp">The timestamp the message was logged</param>
    ''' <param name="Level">The Log Level of the message</param>
    ''' <param name="Fmt">The format</param>
    ''' <param name="Params">Any parameters for the format</param>
    Protected Sub LogTheMessage(ByVal Timestamp As DateTime, ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object)

        Dim LogWentOK As Boolean = False

        Try
            LogWentOK = LogMessage(Timestamp, Level, Fmt, Params)
        Catch ex As Exception
        End Try

        ' The alternate's LogMessage is called directly, so its own level filter and its own
        ' alternate are bypassed. Its exceptions reach LogMsgUncond, which swallows them.
        If (Not LogWentOK AndAlso Not mAltLogger Is Nothing) Then _
            mAltLogger.LogMessage(Timestamp, Level, Fmt, Params)
    End Sub


    ' Method to log actual message to derivative classes
    Protected Friend MustOverride Function LogMessage(ByVal Timestamp As DateTime, ByVal Level As LogLevel, _
        ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean


    ''' <summary>
    ''' Format a message to the standard Logger format.
    ''' </summary>
    ''' <param name="Timestamp">The timestamp the message was logged</param>
    ''' <param name="Level">The Log Level of the message</param>
    ''' <param name="Fmt">The format</param>
    ''' <param name="Params">Any parameters for the format</param>
    Protected Function FormatMessage(ByVal Timestamp As DateTime, _
        ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As String

        ' The returned text always carries the timestamp, in TimestampFormat, and the level
        ' prefix, even when Fmt cannot be formatted.
        Dim Message As String = "?"

        Try
            Message = String.Format(Fmt, Params)
        Catch ex As Exception
            ' Can't format this message. Log that we had a problem and what the format string was, then give up.
            Message = _
                String.Format("Exception in Logger.FormatMessage (Fmt='{1}')", Level, Fmt)
        End Try


        ' construct the message
        Return String.Format("{0}: {1}: {2}", Timestamp.ToString(mTimestampFormat), Level, Message)
    End Function
End Class
End Namespace
#End Region
