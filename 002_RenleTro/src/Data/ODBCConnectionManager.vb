Imports System.Data.Odbc
Imports System.Threading
Imports RenleTro.Logger
Namespace Data
    ''' <summary>
    ''' Base class around one ODBC connection. The execute methods other than ExecuteQuery lock on
    ''' the connection object, so OpenDatabase must succeed before they are called: SyncLock on
    ''' Nothing throws. Errors are logged through LogException rather than rethrown, except in
    ''' ExecuteQuery.
    ''' </summary>
    Public MustInherit Class ODBCConnectionManager

        ' Global variables.
        Public Const FULL_DATETIME_FORMAT As String = "yyyy-MM-dd HH:mm:ss.fff"

        ''' <summary>
        ''' Derived classes share this field, and the locks in this class are taken on it.
        ''' </summary>
        Protected mOdbcConnection As OdbcConnection

        ' Get database status.
        ReadOnly Property IsOpen() As Boolean
            Get
                ' False before opening and after a failed open, because a failed open leaves the
                ' field Nothing.
                Return (mOdbcConnection IsNot Nothing AndAlso mOdbcConnection.State = ConnectionState.Open)
            End Get
        End Property

        ' Open the database.
        Public Sub OpenDatabase(ConnectionString As String)

            ' Any existing connection is closed first, so calling this twice never leaves two
            ' connections open.
            If mOdbcConnection IsNot Nothing Then
                mOdbcConnection.Close()
                mOdbcConnection = Nothing
            End If

            Try

                ' Create a new connection and open it.
                mOdbcConnection = New OdbcConnection(ConnectionString)
                mOdbcConnection.Open()

            Catch ex As Exception

                ' The exception is logged, not rethrown; callers should check IsOpen afterwards.
                mOdbcConnection = Nothing
                LogException(ex, Nothing)

            End Try

        End Sub

        ' Close the database.
        Public Sub CloseDatabase()

            If mOdbcConnection IsNot Nothing Then
                mOdbcConnection.Close()
                mOdbcConnection = Nothing
            End If

        End Sub

        ''' <summary>
        ''' Takes no lock and catches nothing, so exceptions reach the caller. The caller owns the
        ''' returned reader and must close it.
        ''' </summary>
        Public Function ExecuteQuery(CmdText As String) As OdbcDataReader

            ' Create a new Odbc command object.
            Dim OdbcCmd As OdbcCommand
            OdbcCmd = mOdbcConnection.CreateCommand()

            ' Set the SQL command text.
            OdbcCmd.CommandText = CmdText

            ' Execute query.
            Return OdbcCmd.ExecuteReader

        End Function

        ''' <summary>
        ''' Returns the number of rows affected, or -1 when execution failed. After error code 1205
        ''' it waits a random 200 to 499 ms and tries once more. Any other error is logged.
        ''' </summary>
        Public Function ExecuteNonQuery(CmdText As String) As Integer

            Dim nRows As Integer = -1

            SyncLock mOdbcConnection

                Dim bReexecute As Boolean = False
                Dim nExecCount As Integer = 0

                Do
                    Try

                        nExecCount += 1
                        bReexecute = False

                        ' Create a new Odbc command object.
                        Dim OdbcCmd As OdbcCommand
                        OdbcCmd = mOdbcConnection.CreateCommand()

                        ' Set the SQL command text.
                        OdbcCmd.CommandText = CmdText

                        ' Execute the query w/o results.
                        nRows = OdbcCmd.ExecuteNonQuery()

                    Catch ex As OdbcException

                        ' nExecCount < 2 limits the command to one retry.
                        If ex.Errors.Count > 0 AndAlso ex.Errors(0).NativeError = 1205 AndAlso nExecCount < 2 Then

                            ' Deadlock error; sleep for a short time and try again.
                            Thread.Sleep(New Random().Next(200, 500))
                            bReexecute = True

                        Else

                            ' Something else bad happened. Log the error.
                            LogException(ex, CmdText)

                        End If

                    Catch ex As Exception

                        ' Log the exception.
                        LogException(ex, CmdText)

                    End Try

                Loop While (bReexecute)

            End SyncLock

            Return (nRows)

        End Function

        ''' <summary>
        ''' Follows the same retry rules, but runs the caller's command object. Its CommandText is
        ''' overwritten, while parameters and transaction already set on it are kept.
        ''' </summary>
        Public Function ExecuteNonQuery(OdbcCmd As OdbcCommand, CmdText As String) As Integer

            Dim nRows As Integer = -1

            SyncLock mOdbcConnection

                Dim bReexecute As Boolean = False
                Dim nExecCount As Integer = 0

                Do
                    Try

                        nExecCount += 1
                        bReexecute = False

                        ' Set the SQL command text.
                        OdbcCmd.CommandText = CmdText

                        ' Execute the query w/o results.
                        nRows = OdbcCmd.ExecuteNonQuery()

                    Catch ex As OdbcException

                        If ex.Errors.Count > 0 AndAlso ex.Errors(0).NativeError = 1205 AndAlso nExecCount < 2 Then

                            ' Deadlock error; sleep for a short time and try again.
                            Thread.Sleep(New Random().Next(200, 500))
                            bReexecute = True

                        Else

                            ' Something else bad happened. Log the error.
                            LogException(ex, CmdText)

                        End If

                    Catch ex As Exception

                        ' Log the exception.
                        LogException(ex, CmdText)

                    End Try

                Loop While (bReexecute)

            End SyncLock

            Return (nRows)

        End Function

        ''' <summary>
        ''' Returns the first column of the first row. Gives Nothing when there are no rows or an
        ''' error was logged. A database NULL comes back as DBNull.Value, not Nothing.
        ''' </summary>
        Public Function ExecuteSingleItemQuery(CmdText As String) As Object

            Dim SingleItem As Object = Nothing

            SyncLock mOdbcConnection

                Try

                    ' Create a new Odbc command object.
                    Dim OdbcCmd As OdbcCommand
                    OdbcCmd = mOdbcConnection.CreateCommand()

                    ' Set the SQL command text.
                    OdbcCmd.CommandText = CmdText

                    ' Execute the query w/ results and read the first value.
                    Dim reader As OdbcDataReader = OdbcCmd.ExecuteReader()
                    Try
                        Try
                            If reader.Read Then
                                Try
                                    SingleItem = reader(0)
                                Catch ex As Exception
                                    SingleItem = Nothing
                                    LogException(ex, CmdText)
                                End Try
                            End If
                        Catch ex As Exception
                            ' Log the exception.
                            LogException(ex, CmdText)
                        End Try
                    Finally
                        ' The reader is always closed here, even when reading fails.
                        reader.Close()
                    End Try

                Catch ex As Exception

                    ' Log the exception.
                    LogException(ex, CmdText)
                End Try

            End SyncLock

            Return (SingleItem)

        End Function

        ''' <summary>
        ''' Returns the single value as an Integer. Gives 0 for no row, NULL, a value that cannot be
        ''' converted, or one beyond Integer range. Example: COUNT(*) returning 42 gives 42.
        ''' </summary>
        Public Function ExecuteCountQuery(CmdText As String) As Integer

            ' Intialize data.
            Dim nRows As Integer = 0

            Try

                ' Get a result.
                Dim result As Object = ExecuteSingleItemQuery(CmdText)
                If result IsNot Nothing Then
                    Try
                        nRows = CType(result, Integer)
                    Catch ex As Exception
                        nRows = 0
                    End Try
                Else
                    nRows = 0
                End If

            Catch ex As Exception

                ' Log the exception.
                LogException(ex, CmdText)

            End Try

            Return (nRows)

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="StrVal">A string value.</param>
        ''' <param name="MaxLength">Maximum length of the string value.</param>
        ''' <param name="AllowNulls">A boolean flag signifying if NULL values should be treated as NULLs (True) or empty strings (False).</param>
        ''' <returns>Formatted ODBC string value.</returns>
        Public Shared Function AsValueString(StrVal As String, MaxLength As Integer, AllowNulls As Boolean) As String

            ' Invalid Empty String Handling.
            Dim ValStr As String = "''"

            ' Truncation happens before quotes are doubled, so the result can be longer than
            ' MaxLength + 2. Example: "O'Neil" with MaxLength 3 gives 'O''N'.
            If StrVal IsNot Nothing Then

                ' Check for string length maximum exceeded.
                If StrVal.Length > MaxLength Then StrVal = StrVal.Substring(0, MaxLength)

                ' Wrap in quotes and handle quote translation.
                ValStr = "'" & StrVal.Replace("'", "''") & "'"

            Else

                ' Handle NULL string.
                If AllowNulls Then
                    ValStr = "NULL"
                Else
                    ValStr = "''"
                End If
            End If

            Return (ValStr)

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="CharVal">A character value.</param>
        ''' <param name="AllowNulls">A boolean flag signifying if NULL values should be treated as NULLs (True) or as empty chars (False).</param>
        ''' <returns>Formatted ODBC character value.</returns>
        Public Shared Function AsValueString(CharVal As Char, AllowNulls As Boolean) As String

            ' Invalid Empty String Handling.
            Dim ValStr As String = "''"

            ' vbNullChar stands for a missing character.
            If CharVal <> vbNullChar Then
                ' Wrap in quotes and handle quote translation.
                ValStr = "'" & CStr(CharVal).Replace("'", "''") & "'"
            Else
                ' Handle NULL char.
                If AllowNulls Then
                    ValStr = "NULL"
                Else
                    ValStr = "''"
                End If
            End If

            Return (ValStr)

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="BoolVal">A boolean value.</param>
        ''' <returns>Formatted ODBC boolean value.</returns>
        Public Shared Function AsValueString(BoolVal As Boolean) As String

            ' Format data to 1 or 0.
            Return CStr(IIf(BoolVal, 1, 0))

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="IntVal">An integer value.</param>
        ''' <returns>Formatted ODBC integer value.</returns>
        Public Shared Function AsValueString(IntVal As Integer) As String

            ' Format data.
            Return (IntVal.ToString())

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="LongVal">A long integer value.</param>
        ''' <returns>Formatted ODBC long integer value.</returns>
        Public Shared Function AsValueString(LongVal As Long) As String

            ' Format data.
            Return (LongVal.ToString())

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="UIntVal">An unsigned integer value.</param>
        ''' <returns>Formatted ODBC integer value.</returns>
        Public Shared Function AsValueString(UIntVal As UInteger) As String

            ' Format data.
            Return (UIntVal.ToString())

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="ULongVal">An unsigned long integer value.</param>
        ''' <returns>Formatted ODBC long integer value.</returns>
        Public Shared Function AsValueString(ULongVal As ULong) As String

            ' Format data.
            Return (ULongVal.ToString())

        End Function

        ''' <summary>
        ''' Creates a string that contains a properly formatted ODBC value.
        ''' </summary>
        ''' <param name="DateTimeVal">A DateTime value.</param>
        ''' <param name="DateFmt">Format of the date time string.</param>
        ''' <param name="AllowNull">Allow a null date time when DateTimeVal is MinValue.</param>
        ''' <returns>Formatted ODBC character value.</returns>
        Public Shared Function AsValueString(DateTimeVal As Date, Optional DateFmt As String = FULL_DATETIME_FORMAT, Optional AllowNull As Boolean = False) As String

            ' Formats a date time value for use Odbc.

            Dim str As String

            ' Date time has no value set; use NULL.
            If AllowNull AndAlso DateTimeVal = Date.MinValue Then
                ' Only Date.MinValue maps to NULL, and only when AllowNull is True. Otherwise
                ' MinValue is quoted like any other date.
                str = "NULL"
            Else
                ' Wrap data in single quotes.
                str = "'" & DateTimeVal.ToString(DateFmt) & "'"
            End If

            Return str

        End Function

        ''' <summary>
        ''' Gets a string value from a DB object.
        ''' </summary>
        ''' <param name="Item">The object value from the DB.</param>
        ''' <param name="NULLValue">The actual default value to use for NULLs.</param>
        ''' <returns>The string value.</returns>
        Public Shared Function GetStringValue(Item As Object, NULLValue As String) As String

            ' Only DBNull maps to NULLValue; an Item of Nothing comes back as Nothing.
            If Convert.IsDBNull(Item) Then
                Return (NULLValue)
            Else
                Return (CStr(Item))
            End If

        End Function

        ''' <summary>
        ''' Gets an integer value from a DB object.
        ''' </summary>
        ''' <param name="Item">The object value from the DB.</param>
        ''' <param name="NULLValue">The actual default value to use for NULLs.</param>
        ''' <returns>The integer value.</returns>
        Public Shared Function GetIntegerValue(Item As Object, NULLValue As Integer) As Integer

            ' CInt rounds halves to even, so 2.5 gives 2 and 3.5 gives 4. A value outside Integer
            ' range throws.
            If Convert.IsDBNull(Item) Then
                Return (NULLValue)
            Else
                Return (CInt(Item))
            End If

        End Function

        ''' <summary>
        ''' For an OdbcException, logs each error with its index, SQLState and native error, then
        ''' the command text when given. Other exceptions log only their message.
        ''' </summary>
        Public Sub LogException(Ex As Exception, CmdText As String)

            ' Log the SQL exception.

            Dim OdbcEx As OdbcException = TryCast(Ex, OdbcException)
            If OdbcEx IsNot Nothing Then

                AppLogger.LogMsg(LogLevel.Critical, "ODBCConnectionManager ({0}): OdbcException: Count={1}", Thread.CurrentThread.Name, OdbcEx.Errors.Count)

                Dim nError As Integer = 0
                For Each Err As OdbcError In OdbcEx.Errors
                    AppLogger.LogMsg(LogLevel.Critical, "ODBCConnectionManager ({0}): OdbcException: {1}, SQLState={2}, NativeError={3}, Message={4}", Thread.CurrentThread.Name, nError, Err.SQLState, Err.NativeError, Err.Message)
                    nError += 1
                Next

                If CmdText IsNot Nothing Then

                    AppLogger.LogMsg(LogLevel.Critical, "ODBCConnectionManager ({0}): OdbcException: ODBC Command = '{1}'", Thread.CurrentThread.Name, CmdText)

                End If

            Else

                ' Something else bad happened.
                AppLogger.LogMsg(LogLevel.Critical, "ODBCConnectionManager ({0}): Exception: {1}", Thread.CurrentThread.Name, Ex.Message)

            End If

        End Sub
    End Class
End Namespace
