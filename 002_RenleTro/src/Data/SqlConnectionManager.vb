' Wraps one SqlConnection shared by derived classes, runs SQL text through it, and converts values
' to and from SQL form. OpenDatabase must succeed before the Execute methods are used. If it
' fails, the error is logged and the connection field is left Nothing, which IsOpen reports as
' False. ExecuteNonQuery and ExecuteSingleItemQuery serialize on mLockObject, log errors through
' LogException and return a fallback value instead of throwing. The shared AsSqlParameter and
' AsValueString overloads build command parameters or literal text for CmdText, and the Get
' helpers map DBNull columns that are read back to defaults the caller chooses.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports RenleTro.Logger
Imports System.Threading

Namespace Data
    Public MustInherit Class SqlConnectionManager
        ''' <summary>
        ''' Default formats for the Date and TimeSpan AsValueString overloads. The date form keeps
        ''' milliseconds, and the time form keeps seven fractional digits but has no days field.
        ''' </summary>
        Public Const FULL_DATETIME_FORMAT As String = "yyyy-MM-ddTHH:mm:ss.fff"
        Public Const FULL_TIMESPAN_FORMAT As String = "hh\:mm\:ss\.fffffff"

        ''' <summary>
        ''' ExecuteNonQuery and ExecuteSingleItemQuery hold this, so only one of them uses the
        ''' shared connection at a time. ExecuteQuery, OpenDatabase and CloseDatabase do not take
        ''' it.
        ''' </summary>
        Protected mLockObject As New Object

        ''' <summary>
        ''' Nothing until OpenDatabase succeeds, after a failed open, and after CloseDatabase.
        ''' </summary>
        Protected mSqlConnection As SqlConnection

        Protected Sub New()
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                ' Nothing is checked first, so asking before any open or after a failed open gives
                ' False rather than an exception.
                Return (Me.mSqlConnection IsNot Nothing AndAlso Me.mSqlConnection.State = ConnectionState.Open)
            End Get
        End Property

        Public Sub OpenDatabase(ConnectionString As String, Optional ConnnectionTimeout As Integer = 5)
            ' Any previous connection is closed and dropped first, so a failed reopen leaves no
            ' connection at all rather than the old one.
            CloseDatabase()

            ' The timeout is folded into the connection string by Misc.SetSqlConnectTimeout before
            ' the connection is built.
            ConnectionString = Misc.SetSqlConnectTimeout(ConnectionString, ConnnectionTimeout)

            Try
                mSqlConnection = New SqlConnection(ConnectionString)
                mSqlConnection.Open()
            Catch ex As Exception
                ' Open failures are logged, not thrown, so callers learn of them only through
                ' IsOpen.
                mSqlConnection = Nothing
                LogException(ex, Nothing)
            End Try
        End Sub

        Public Sub CloseDatabase()
            If mSqlConnection IsNot Nothing Then
                Me.mSqlConnection.Close()
                Me.mSqlConnection = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Runs outside mLockObject and has no error handling, so any exception reaches the caller,
        ''' including a NullReferenceException when no connection is open. The returned reader is
        ''' still open, and the caller must close it.
        ''' </summary>
        Public Function ExecuteQuery(ByVal CmdText As String) As SqlDataReader
            Dim SqlCmd As SqlCommand = Me.mSqlConnection.CreateCommand
            SqlCmd.CommandText = CmdText

            Return SqlCmd.ExecuteReader
        End Function

        Public Function ExecuteNonQuery(ByVal CmdText As String) As Integer
            ' Stays -1 when the connection is missing or every attempt fails, because exceptions
            ' are logged rather than rethrown.
            Dim NumRowsAffected As Integer = -1

            SyncLock Me.mLockObject
                Dim TryAgain As Boolean
                Dim TryCount As Integer = 0

                Do
                    TryAgain = False
                    Try
                        TryCount += 1

                        Dim SqlCmd As SqlCommand = Me.mSqlConnection.CreateCommand
                        SqlCmd.CommandText = CmdText

                        NumRowsAffected = SqlCmd.ExecuteNonQuery()
                    Catch ex As SqlException
                        ' Only SQL error number 1205 is retried, and only once. TryCount is 1
                        ' after the first attempt, so the test passes; it is 2 after the second,
                        ' so a second 1205 is logged and -1 is returned.
                        If ((ex.Number = 1205) And (TryCount < 2)) Then
                            Dim RandGen As Random = New Random

                            ' Waits a random 200 to 499 ms before the second attempt, because Next
                            ' excludes its upper bound.
                            Thread.Sleep(RandGen.Next(200, 500))
                            TryAgain = True
                        Else
                            LogException(ex, CmdText)
                        End If
                    Catch ex As Exception
                        LogException(ex, CmdText)
                    End Try
                Loop While (TryAgain)
            End SyncLock

            Return NumRowsAffected
        End Function

        ''' <summary>
        ''' Uses the same retry and logging as the text overload but runs a command the caller
        ''' built, for example with parameters from AsSqlParameter. CmdText overwrites the command's
        ''' text on every attempt.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal SqlCmd As SqlCommand, ByVal CmdText As String) As Integer
            Dim NumRowsAffected As Integer = -1

            SyncLock Me.mLockObject
                Dim TryAgain As Boolean
                Dim TryCount As Integer = 0

                Do
                    TryAgain = False
                    Try
                        TryCount += 1
                        SqlCmd.CommandText = CmdText
                        NumRowsAffected = SqlCmd.ExecuteNonQuery()
                    Catch ex As SqlException
                        If ((ex.Number = 1205) And (TryCount < 2)) Then
                            Dim RandGen As Random = New Random

                            Thread.Sleep(RandGen.Next(200, 500))
                            TryAgain = True
                        Else
                            LogException(ex, CmdText)
                        End If
                    Catch ex As Exception
                        LogException(ex, CmdText)
                    End Try
                Loop While (TryAgain)
            End SyncLock

            Return NumRowsAffected
        End Function

        Public Function ExecuteSingleItemQuery(ByVal CmdText As String) As Object
            ' Stays Nothing when the query returns no rows or fails. A NULL first column comes
            ' back as DBNull.Value, not Nothing.
            Dim ItemVal As Object = Nothing

            SyncLock Me.mLockObject
                Try
                    Dim SqlCmd As SqlCommand = Me.mSqlConnection.CreateCommand
                    SqlCmd.CommandText = CmdText

                    Dim SqlReader As SqlDataReader = SqlCmd.ExecuteReader()
                    Try
                        If (SqlReader.Read()) Then
                            Try
                                ' Only column 0 of the first row is read, and any further rows and
                                ' columns are ignored.
                                ItemVal = SqlReader.Item(0)
                            Catch ex As Exception
                                ItemVal = Nothing
                                LogException(ex, CmdText)
                            End Try
                        End If
                    Catch ex As Exception
                        LogException(ex, CmdText)
                    Finally
                        ' Closing in Finally means the reader never outlives the call, even when
                        ' reading throws.
                        SqlReader.Close()
                    End Try
                Catch ex As Exception
                    LogException(ex, CmdText)
                End Try
            End SyncLock

            Return ItemVal
        End Function

        ''' <summary>
        ''' Returns 0 for no rows, a failed query or a value that CInt cannot convert. For example,
        ''' a COUNT(*) result of 42 gives 42, while a DBNull first column makes CInt throw and gives
        ''' 0.
        ''' </summary>
        Public Function ExecuteCountQuery(ByVal CmdText As String) As Integer
            Dim Count As Integer = 0

            Try
                Dim ItemVal As Object = Me.ExecuteSingleItemQuery(CmdText)

                If (ItemVal IsNot Nothing) Then
                    Try
                        Count = CInt(ItemVal)
                    Catch
                        Count = 0
                    End Try
                Else
                    Count = 0
                End If
            Catch ex As Exception
                LogException(ex, CmdText)
            End Try

            Return Count
        End Function

        ''' <summary>
        ''' No SqlDbType is set, so the parameter type follows the value. Text longer than MaxLength
        ''' is cut: "abcdef" with MaxLength 4 sends "abcd". Nothing becomes DBNull when AllowNulls
        ''' is True and an empty string otherwise. A negative MaxLength with non-Nothing text makes
        ''' Substring throw.
        ''' </summary>
        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal StrVal As String, ByVal MaxLength As Integer, ByVal AllowNulls As Boolean) As SqlParameter
            Dim Param As SqlParameter

            Param = New SqlParameter
            Param.ParameterName = ParamName

            Param.Value = StrVal
            If (StrVal IsNot Nothing) Then
                If (StrVal.Length > MaxLength) Then
                    Param.Value = StrVal.Substring(0, MaxLength)
                End If
            Else
                If (AllowNulls) Then
                    Param.Value = System.DBNull.Value
                Else
                    Param.Value = ""
                End If
            End If

            Return Param
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal CharVal As Char, ByVal AllowNulls As Boolean) As SqlParameter
            Dim Param As SqlParameter

            Param = New SqlParameter(ParamName, SqlDbType.Char)

            Param.Value = CharVal
            ' In Visual Basic, a Char compared with Nothing matches Chr(0), so the NUL character
            ' counts as a missing value here.
            If (CharVal = Nothing) Then
                If (AllowNulls) Then
                    Param.Value = DBNull.Value
                Else
                    Param.Value = ""
                End If
            End If

            Return Param
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal BoolVal As Boolean) As SqlParameter
            Return New SqlParameter(ParamName, BoolVal)
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal IntVal As Integer) As SqlParameter
            Return New SqlParameter(ParamName, IntVal)
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal DblVal As Double) As SqlParameter
            Return New SqlParameter(ParamName, DblVal)
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal LongVal As Long) As SqlParameter
            Return New SqlParameter(ParamName, LongVal)
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal UShortVal As UInt16) As SqlParameter
            ' Unsigned values are sent as their decimal text rather than as numbers, so the server
            ' does the conversion.
            Return New SqlParameter(ParamName, UShortVal.ToString)
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal UIntVal As UInteger) As SqlParameter
            Return New SqlParameter(ParamName, UIntVal.ToString)
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal ULongVal As ULong) As SqlParameter
            Return New SqlParameter(ParamName, ULongVal.ToString)
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal DateTimeVal As Date, Optional ByVal AllowNull As Boolean = False) As SqlParameter
            Dim Param As SqlParameter

            ' Date.MinValue acts as the null marker only when AllowNull is True; otherwise it is
            ' sent as an ordinary date.
            If (AllowNull AndAlso (DateTimeVal.CompareTo(Date.MinValue) = 0)) Then
                Param = New SqlParameter(ParamName, System.DBNull.Value)
            Else
                Param = New SqlParameter(ParamName, DateTimeVal)
            End If

            Return Param
        End Function

        Public Shared Function AsSqlParameter(ByVal ParamName As String, ByVal TimeSpanVal As TimeSpan, Optional ByVal AllowNull As Boolean = False) As SqlParameter
            Dim Param As SqlParameter

            ' TimeSpan.MinValue is the null marker here, whereas the TimeSpan AsValueString
            ' overload treats TimeSpan.Zero as null.
            If (AllowNull AndAlso (TimeSpanVal.CompareTo(TimeSpan.MinValue) = 0)) Then
                Param = New SqlParameter(ParamName, System.DBNull.Value)
            Else
                Param = New SqlParameter(ParamName, TimeSpanVal)
            End If

            Return Param
        End Function

        ''' <summary>
        ''' Truncation happens before single quotes are doubled, so the literal can be longer than
        ''' MaxLength plus its two quotes. For example, "it's" with MaxLength 3 is cut to "it'" and
        ''' becomes 'it''' (six characters). Nothing gives NULL or '' depending on AllowNulls.
        ''' </summary>
        Public Shared Function AsValueString(ByVal StrVal As String, ByVal MaxLength As Integer, ByVal AllowNulls As Boolean) As String
            Dim ValueStr As String = "''"

            If (StrVal IsNot Nothing) Then
                If (StrVal.Length > MaxLength) Then
                    StrVal = StrVal.Substring(0, MaxLength)
                End If
                ValueStr = "'" & StrVal.Replace("'", "''") & "'"
            Else
                If (AllowNulls) Then
                    ValueStr = "NULL"
                Else
                    ValueStr = "''"
                End If
            End If

            Return ValueStr
        End Function

        Public Shared Function AsValueString(ByVal CharVal As Char, ByVal AllowNulls As Boolean) As String
            Dim ValueStr As String = "''"

            If (CharVal <> Nothing) Then
                ' A lone quote character is doubled inside the quotes, so "'" becomes four quote
                ' characters.
                ValueStr = "'" & CStr(CharVal).Replace("'", "''") & "'"
            Else
                If (AllowNulls) Then
                    ValueStr = "NULL"
                Else
                    ValueStr = "''"
                End If
            End If

            Return ValueStr
        End Function

        Public Shared Function AsValueString(ByVal BoolVal As Boolean) As String
            ' Booleans become the text 1 or 0 rather than True or False.
            Return CStr(IIf(BoolVal, 1, 0))
        End Function

        Public Shared Function AsValueString(ByVal IntVal As Integer) As String
            Return IntVal.ToString
        End Function

        Public Shared Function AsValueString(ByVal DblVal As Double) As String
            ' Invariant culture keeps "." as the decimal point, so 1.5 gives "1.5" even where the
            ' current culture uses a comma.
            Return DblVal.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Shared Function AsValueString(ByVal LongVal As Long) As String
            Return LongVal.ToString
        End Function

        Public Shared Function AsValueString(ByVal UShortVal As UInt16) As String
            Return UShortVal.ToString
        End Function

        Public Shared Function AsValueString(ByVal UIntVal As UInteger) As String
            Return UIntVal.ToString
        End Function

        Public Shared Function AsValueString(ByVal ULongVal As ULong) As String
            Return ULongVal.ToString
        End Function

        Public Shared Function AsValueString(ByVal DateTimeVal As Date, Optional ByVal DateFmt As String = FULL_DATETIME_FORMAT, Optional ByVal AllowNull As Boolean = False) As String
            Dim ValueStr As String

            ' With AllowNull set, Date.MinValue becomes the unquoted NULL keyword; any other date
            ' is quoted in DateFmt.
            If (AllowNull AndAlso (DateTimeVal = Date.MinValue)) Then
                ValueStr = "NULL"
            Else
                ValueStr = "'" & DateTimeVal.ToString(DateFmt) & "'"
            End If

            Return ValueStr
        End Function

        Public Shared Function AsValueString(ByVal TimeSpanVal As TimeSpan, Optional ByVal TimeFmt As String = FULL_TIMESPAN_FORMAT, Optional ByVal AllowNull As Boolean = False) As String
            Dim ValueStr As String

            ' Comparing with Nothing tests for TimeSpan.Zero, so with AllowNull set a zero span
            ' becomes NULL. The default format has no days field, so a span of 26 hours is written
            ' as '02:00:00.0000000'.
            If (AllowNull AndAlso (TimeSpanVal = Nothing)) Then
                ValueStr = "NULL"
            Else
                ValueStr = "'" & TimeSpanVal.ToString(TimeFmt) & "'"
            End If

            Return ValueStr
        End Function

        ''' <summary>
        ''' Each Get helper returns the caller's default when the column is DBNull. Otherwise it
        ''' applies the Visual Basic conversion, which throws if the value cannot be converted.
        ''' TrimValue strips leading and trailing white space.
        ''' </summary>
        Public Shared Function GetStringValue(ByVal Item As Object, ByVal NULLValue As String, Optional ByVal TrimValue As Boolean = False) As String
            If (Convert.IsDBNull(Item)) Then
                Return NULLValue
            End If

            If (TrimValue) Then
                Return CStr(Item).Trim
            Else
                Return CStr(Item)
            End If
        End Function

        Public Shared Function GetIntegerValue(ByVal Item As Object, ByVal NULLValue As Integer) As Integer
            If (Convert.IsDBNull(Item)) Then
                Return NULLValue
            End If

            Return CInt(Item)
        End Function

        Public Shared Function GetDoubleValue(ByVal Item As Object, ByVal NULLValue As Double) As Double
            If (Convert.IsDBNull(Item)) Then
                Return NULLValue
            End If

            Return CDbl(Item)
        End Function

        Public Shared Function GetDecimalValue(ByVal Item As Object, ByVal NULLValue As Decimal) As Decimal
            If (Convert.IsDBNull(Item)) Then
                Return NULLValue
            End If

            Return CDec(Item)
        End Function

        Public Shared Function GetDateValue(ByVal Item As Object, ByVal NULLValue As Date) As Date
            If (Convert.IsDBNull(Item)) Then
                Return NULLValue
            End If

            Return CDate(Item)
        End Function

        Public Shared Function GetTimeSpanValue(ByVal Item As Object, ByVal NULLValue As TimeSpan) As TimeSpan
            If (Convert.IsDBNull(Item)) Then
                Return NULLValue
            End If

            ' CType from Object unboxes here, so the item must already hold a TimeSpan, as
            ' SqlDataReader gives for time columns.
            Return CType(Item, TimeSpan)
        End Function

        Public Shared Function GetBooleanValue(ByVal Item As Object, ByVal NULLValue As Boolean) As Boolean
            If (Convert.IsDBNull(Item)) Then
                Return NULLValue
            End If

            Return CBool(Item)
        End Function

        ''' <summary>
        ''' For a SqlException, logs one Critical line per contained error with its index, state,
        ''' number and message, then the SQL text when one is given. Any other exception is logged
        ''' once with the current thread name and the whole exception.
        ''' </summary>
        Public Sub LogException(ByVal Ex As Exception, ByVal CmdText As String)
            Dim SqlEx As System.Data.SqlClient.SqlException = TryCast(Ex, System.Data.SqlClient.SqlException)

            If (SqlEx IsNot Nothing) Then
                AppLogger.LogMsg(LogLevel.Critical, "SqlConnectionManager: SqlException: Count={0}", SqlEx.Errors.Count)

                Dim Index As Integer = 0

                For Each Item As System.Data.SqlClient.SqlError In SqlEx.Errors
                    AppLogger.LogMsg(LogLevel.Critical, "SqlConnectionManager: SqlException: {0}, State={1}, Number={2}, Message={3}", Index, Item.State, Item.Number, Item.Message)
                    Index += 1
                Next
                If (CmdText IsNot Nothing) Then
                    AppLogger.LogMsg(LogLevel.Critical, "SqlConnectionManager: SqlException: SQL Command = '{0}'", CmdText)
                End If
            Else
                ' The thread name is Nothing for threads never named, so that field of the message
                ' is then empty.
                AppLogger.LogMsg(LogLevel.Critical, "SqlConnectionManager: Exception: {0}, {1}", Thread.CurrentThread.Name, Ex)
            End If
        End Sub
    End Class
End Namespace
