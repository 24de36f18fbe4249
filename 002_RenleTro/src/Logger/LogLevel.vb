Namespace Logger
''' <summary>
''' Severity of a log message. A more severe level has a smaller value, so a logger passes a
''' message when its level is at or below the logger's CurrentLogLevel. The other names used
''' across the parts share the value of the level they mean.
''' </summary>
Public Enum LogLevel As Short
    None = 0
    Critical = 1
    [Error] = 2
    Warning = 3
    Information = 4
    Configuration = 5
    Debug = 6

    Fatal = Critical
    Minimal = Critical
    Force_Log = Critical
    Err = [Error]
    Errors = [Error]
    Error1 = [Error]
    Error4 = [Error]
    Log_Error = [Error]
    Exception = [Error]
    Warn = Warning
    Info = Information
    Inf = Information
    Informational = Information
    Dbg = Debug
    Trace = Debug
End Enum
End Namespace
