' Forwards each message to every logger in one shared list. The list starts with a DebugLogger and
' a FileLogger at Error level and can be changed with Add, Remove and Clear. All list access locks
' the list itself, so no logger is added or removed while a message is being forwarded.
Imports System.Threading.Monitor

Namespace Logger
    Public NotInheritable Class AppLogger
        Private Shared mLoggerList As List(Of [Logger])

        Shared Sub New()
            mLoggerList = New List(Of [Logger])
            mLoggerList.Add(New DebugLogger(LogLevel.Error))
            mLoggerList.Add(New FileLogger(LogLevel.Error))
        End Sub

        Public Shared Sub Clear()
            SyncLock mLoggerList
                mLoggerList.Clear()
            End SyncLock
        End Sub

        Public Shared Sub Add(ByVal Logger As [Logger])
            SyncLock mLoggerList
                ' Adding the same instance twice is ignored, so it never receives a message twice.
                If (Not mLoggerList.Contains(Logger)) Then
                    mLoggerList.Add(Logger)
                End If
            End SyncLock
        End Sub

        Public Shared Sub Remove(ByVal Logger As [Logger])
            SyncLock mLoggerList
                If (mLoggerList.Contains(Logger)) Then
                    mLoggerList.Remove(Logger)
                End If
            End SyncLock
        End Sub

        Public Shared Sub LogMsg(ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object)
            SyncLock mLoggerList
                For Each TheLogger As [Logger] In mLoggerList
                    Try
                        ' An exception from one logger is discarded so the remaining loggers still
                        ' get the message.
                        TheLogger.LogMsg(Level, Fmt, Params)
                    Catch ex As Exception

                    End Try
                Next
            End SyncLock
        End Sub

        Public Shared Sub LogMsgUncond(ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object)
            SyncLock mLoggerList
                For Each TheLogger As [Logger] In mLoggerList
                    ' Unlike LogMsg, a throwing logger here stops the loop, and the exception
                    ' reaches the caller.
                    TheLogger.LogMsgUncond(Level, Fmt, Params)
                Next
            End SyncLock
        End Sub
    End Class
End Namespace
