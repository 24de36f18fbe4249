' Wraps one SQL Server Compact connection that a subclass opens, queries and closes. It also has
' shared helpers that render values as SQL literals and turn nullable column values into typed
' defaults. OpenDatabase must succeed before the execute methods, which use mSqlConnection without
' checking it. ExecuteNonQuery and ExecuteSingleItemQuery serialize on mLockObject and log
' failures through LogException instead of throwing. ExecuteSingleIntegerQuery converts the single
' item to Integer and backs both ExecuteCountQuery and GetLastIdentity.
Imports System.Data.SqlServerCe 'SqlCeCommand, SqlCeConnection, SqlCeDataReader, SqlCeException
Imports System.Threading
Imports RenleTro.Logger

Namespace Data
Public MustInherit Class SqlCeConnectionManager

#Region " Declarations "

    'Declarations
    Public Const FULL_DATETIME_FORMAT As String = "yyyy-MM-ddTHH:mm:ss.fff"

    ''' <summary>
    ''' Serializes ExecuteNonQuery and ExecuteSingleItemQuery, so threads sharing this instance use
    ''' the connection one command at a time.
    ''' </summary>
    Protected mLockObject As New Object
    ''' <summary>
    ''' Nothing before a successful OpenDatabase, and Nothing after CloseDatabase or a failed open,
    ''' so check IsOpen before running commands.
    ''' </summary>
    Protected mSqlConnection As SqlCeConnection

#End Region 'Declarations

#Region " Private Methods "

    Protected Sub New()
    End Sub

#End Region 'Private Methods

#Region " Public Methods "

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return mSqlConnection IsNot Nothing AndAlso mSqlConnection.State = ConnectionState.Open
        End Get
    End Property

    ''' <summary>
    ''' Any current connection is closed first, so a repeat call replaces it. A failed open leaves
    ''' the field Nothing and is logged without rethrowing, so IsOpen is the only sign of failure.
    ''' </summary>
    Public Sub OpenDatabase(ByVal ConnectionString As String)

        If mSqlConnection IsNot Nothing Then
            mSqlConnection.Close()
            mSqlConnection = Nothing 'assure garbage Collection
        End If

        Try
            mSqlConnection = New SqlCeConnection(ConnectionString)
            mSqlConnection.Open()
        Catch ex As Exception
            mSqlConnection = Nothing 'assure garbage collection
            LogException(ex, Nothing)
        End Try

    End Sub

    Public Sub CloseDatabase()
        If mSqlConnection IsNot Nothing Then
            mSqlConnection.Close()
            mSqlConnection = Nothing 'for garbage collection
        End If
    End Sub

    ''' <summary>
    ''' Exceptions reach the caller here; only the other execute methods catch and log.
    ''' </summary>
    Public Function ExecuteQuery(ByVal CmdText As String) As SqlCeDataReader
        'Query that returns an SqlCeDataReader
        'remember to close the reader!
        Dim SqlCmd As SqlCeCommand = mSqlConnection.CreateCommand
        SqlCmd.CommandText = CmdText
        Return SqlCmd.ExecuteReader
    End Function

    ''' <summary>
    ''' Returns the affected-row count, or -1 when the last attempt fails. A SqlCeException whose
    ''' native error is 1205 is retried once: RetryCount 1 passes the &lt; 2 test and RetryCount 2
    ''' does not, so at most two attempts run. Using disposes each attempt's command before the next
    ''' one.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal CmdText As String) As Integer
        'Return -1 on failure
        Dim Result As Integer = -1
        SyncLock mLockObject
            Dim Retry As Boolean = False
            Dim RetryCount As Integer = 0
            Do
                Retry = False
                Try
                    RetryCount += 1
                    'start the command
                    Using SqlCmd As SqlCeCommand = mSqlConnection.CreateCommand
                        SqlCmd.CommandText = CmdText
                        Result = SqlCmd.ExecuteNonQuery()
                    End Using

                Catch ex As SqlCeException
                    If (ex.NativeError = 1205) And (RetryCount < 2) Then '1205=Deadlock
                        Dim generator As New Random
                        ' Waits a random 200 to 499 ms, since Next excludes the upper bound. The
                        ' lock is held during the wait, so other callers on this instance wait
                        ' too.
                        Thread.Sleep(generator.Next(200, 500))
                        Retry = True

                    Else
                        'log error
                        LogException(ex, CmdText)
                    End If
                Catch ex As Exception
                    'log error
                    LogException(ex, CmdText)
                End Try
            Loop While Retry
        End SyncLock
        Return Result
    End Function

    ''' <summary>
    ''' The caller owns this command, for example one with parameters attached. It is neither
    ''' disposed nor given a connection here, and its CommandText is overwritten on each call.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal SqlCmd As SqlCeCommand, ByVal CmdText As String) As Integer
        'Return -1 on failure
        Dim Result As Integer = -1
        SyncLock mLockObject
            Dim Retry As Boolean = False
            Dim RetryCount As Integer = 0
            Do
                Retry = False
                Try
                    RetryCount += 1
                    'start the command
                    SqlCmd.CommandText = CmdText
                    Result = SqlCmd.ExecuteNonQuery()

                Catch ex As SqlCeException
                    If (ex.NativeError = 1205) And (RetryCount < 2) Then '1205=Deadlock
                        Dim generator As New Random
                        Thread.Sleep(generator.Next(200, 500))
                        Retry = True

                    Else
                        'log error
                        LogException(ex, CmdText)
                    End If
                Catch ex As Exception
                    'log error
                    LogException(ex, CmdText)
                End Try
            Loop While Retry
        End SyncLock
        Return Result
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, DBNull.Value for a database null, or Nothing when
    ''' there is no row or any step fails. The reader is closed in Finally and the command is
    ''' disposed by Using.
    ''' </summary>
    Public Function ExecuteSingleItemQuery(ByVal CmdText As String) As Object
        Dim Result As Object = Nothing
        SyncLock mLockObject
            Try
                Using SqlCmd As SqlCeCommand = mSqlConnection.CreateCommand
                    SqlCmd.CommandText = CmdText
                    Dim Reader As SqlCeDataReader = SqlCmd.ExecuteReader()
                    Try
                        'just read first row only!
                        If Reader.Read Then
                            Try
                                Result = Reader(0)
                            Catch ex As Exception
                                Result = Nothing
                                'log error
                                LogException(ex, CmdText)
                            End Try
                        End If
                    Catch ex As Exception
                        'log error
                        LogException(ex, CmdText)
                    Finally
                        Reader.Close()
                    End Try
                End Using
            Catch ex As Exception
                'log error
                LogException(ex, CmdText)
            End Try
        End SyncLock
        Return Result
    End Function

    Public Function ExecuteCountQuery(ByVal CmdText As String) As Integer
        'Assumes that the first column in the first row is a count
        Return ExecuteSingleIntegerQuery(CmdText)
    End Function

    ''' <summary>
    ''' No rows, a database null or a value CInt cannot convert all yield 0, so a 0 cannot be told
    ''' apart from a failure. For example, COUNT(*) over 42 rows returns 42, and a stored 3.6
    ''' becomes 4 through CInt rounding.
    ''' </summary>
    Public Function ExecuteSingleIntegerQuery(ByVal CmdText As String) As Integer
        'Assumes that the first column in the first row is an integer
        Dim Result As Integer = 0
        Try
            Dim CountObj As Object = ExecuteSingleItemQuery(CmdText)
            If CountObj IsNot Nothing Then
                Try
                    Result = CInt(CountObj)
                Catch ex As Exception
                    Result = 0
                End Try
            Else
                Result = 0
            End If
        Catch ex As Exception
            'log error
            LogException(ex, CmdText)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Reads the identity value last generated on this connection. The lock is released between the
    ''' insert and this query, so call it right after the insert on the same instance. If no
    ''' identity has been generated yet, the query returns a database null, which gives 0.
    ''' </summary>
    Public Function GetLastIdentity() As Integer
        Return ExecuteSingleIntegerQuery("SELECT @@IDENTITY")
    End Function

    ''' <summary>
    ''' Truncation comes before quote doubling, so it's with MaxLength 3 becomes it' and then
    ''' 'it''', which is longer than MaxLength. Nothing gives NULL when AllowNulls is True, and ''
    ''' otherwise.
    ''' </summary>
    Public Shared Function AsValueString(ByVal StrVal As String, ByVal MaxLength As Integer, ByVal AllowNulls As Boolean) As String
        Dim Value As String = "''"
        If StrVal IsNot Nothing Then
            If StrVal.Length > MaxLength Then
                StrVal = StrVal.Substring(0, MaxLength)
            End If
            Value = "'" & StrVal.Replace("'", "''") & "'"
        Else
            If AllowNulls Then
                Value = "NULL"
            Else
                Value = "''"
            End If
        End If
        Return Value
    End Function

    ''' <summary>
    ''' A Char's Nothing is Chr(0), so a zero character counts as missing and gives NULL or ''.
    ''' </summary>
    Public Shared Function AsValueString(ByVal CharVal As Char, ByVal AllowNulls As Boolean) As String
        Dim Value As String = "''"
        If CharVal <> Nothing Then
            Value = "'" & CStr(CharVal).Replace("'", "''") & "'"
        Else
            If AllowNulls Then
                Value = "NULL"
            Else
                Value = "''"
            End If
        End If
        Return Value
    End Function

    ''' <summary>
    ''' True becomes 1 and False becomes 0, for bit columns.
    ''' </summary>
    Public Shared Function AsValueString(ByVal BoolVal As Boolean) As String
        Return CStr(IIf(BoolVal, 1, 0))
    End Function

    Public Shared Function AsValueString(ByVal IntVal As Integer) As String
        Return IntVal.ToString
    End Function

    ''' <summary>
    ''' Invariant culture keeps the period as the decimal separator, whatever the current culture
    ''' is.
    ''' </summary>
    Public Shared Function AsValueString(ByVal DblVal As Double) As String
        Return DblVal.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function AsValueString(ByVal LongVal As Long) As String
        Return LongVal.ToString
    End Function

    Public Shared Function AsValueString(ByVal UIntVal As UInteger) As String
        Return UIntVal.ToString
    End Function

    Public Shared Function AsValueString(ByVal ULongVal As ULong) As String
        Return ULongVal.ToString
    End Function

    ''' <summary>
    ''' Date's Nothing is Date.MinValue, so with AllowNull True that value becomes NULL. Otherwise
    ''' the date is quoted in DateFmt, which by default is four-digit year, month, day, a literal T,
    ''' then 24-hour time with milliseconds.
    ''' </summary>
    Public Shared Function AsValueString(ByVal DateTimeVal As Date, Optional ByVal DateFmt As String = FULL_DATETIME_FORMAT, Optional ByVal AllowNull As Boolean = False) As String
        If AllowNull AndAlso (DateTimeVal = Nothing) Then
            Return "NULL"
        Else
            Return "'" & DateTimeVal.ToString(DateFmt) & "'"
        End If
    End Function

    ''' <summary>
    ''' Each Get*Value helper maps a database null to the caller's NULLValue and converts anything
    ''' else with CStr, CInt, CDbl, CDate or CBool. Exceptions from those conversions propagate to
    ''' the caller.
    ''' </summary>
    Public Shared Function GetStringValue(ByVal Item As Object, ByVal NULLValue As String) As String
        If Convert.IsDBNull(Item) Then
            Return NULLValue
        Else
            Return CStr(Item)
        End If
    End Function

    Public Shared Function GetIntegerValue(ByVal Item As Object, ByVal NULLValue As Integer) As Integer
        If Convert.IsDBNull(Item) Then
            Return NULLValue
        Else
            Return CInt(Item)
        End If
    End Function

    Public Shared Function GetDoubleValue(ByVal Item As Object, ByVal NULLValue As Double) As Double
        If Convert.IsDBNull(Item) Then
            Return NULLValue
        Else
            Return CDbl(Item)
        End If
    End Function

    Public Shared Function GetDateValue(ByVal Item As Object, ByVal NULLValue As Date) As Date
        If Convert.IsDBNull(Item) Then
            Return NULLValue
        Else
            Return CDate(Item)
        End If
    End Function

    ''' <summary>
    ''' CBool accepts a stored Boolean, a number (any nonzero value is True) or the text True or
    ''' False.
    ''' </summary>
    Public Shared Function GetBooleanValue(ByVal Item As Object, ByVal NULLValue As Boolean) As Boolean
        If Convert.IsDBNull(Item) Then
            Return NULLValue
        Else
            Return CBool(Item)
        End If
    End Function

    ''' <summary>
    ''' For a SqlCeException, logs a count line, then one line per SqlCeError numbered from 0 with
    ''' its HResult, native error and message, then the SQL text when given. Other exceptions log
    ''' only the thread name and Ex.Message, without the stack trace.
    ''' </summary>
    Public Sub LogException(ByVal Ex As Exception, ByVal CmdText As String)
        Dim SqlCeEx As SqlCeException = TryCast(Ex, SqlCeException)
        If SqlCeEx IsNot Nothing Then
            AppLogger.LogMsg(LogLevel.Critical, "SqlCeConnectionManager: SqlCeException: Count={0}", SqlCeEx.Errors.Count)
            Dim count As Integer = 0
            For Each Err As SqlCeError In SqlCeEx.Errors
                AppLogger.LogMsg(LogLevel.Critical, "SqlCeConnectionManager: SqlCeException: {0}, HResult={1}, NativeError={2}, Message={3}", _
                    count, Err.HResult, Err.NativeError, Err.Message)
                count += 1
            Next
            If CmdText IsNot Nothing Then
                AppLogger.LogMsg(LogLevel.Critical, "SqlCeConnectionManager: SqlCeException: SQL Command = '{0}'", CmdText)
            End If
        Else
            AppLogger.LogMsg(LogLevel.Critical, "SqlCeConnectionManager: Exception: {0}, {1}", Thread.CurrentThread.Name, Ex.Message)
        End If
    End Sub

#End Region 'Public Methods

End Class
End Namespace
