' Runs SQL text, stored procedures, scalar queries and inserts against SQL Server, ODBC or SQL
' Server Compact, chosen by the instance's DataBaseType. Each public Execute method checks that
' ConnectionString is set and then hands the work to a private Shared pair of overloads for that
' provider: the string overload opens a connection through an Open* helper and closes it in
' Finally through a Close* helper, and the connection overload builds the command and runs it.
' CommandTimeout and KeepConnectionOpen are Shared, so their values hold for every instance at
' once. Every failure is wrapped at each level in a new Exception whose message carries the
' current method name, so the original provider error sits at the bottom of the InnerException
' chain.
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Data.SqlServerCe

''' <summary>
''' A caller sets DataBaseType and ConnectionString, through a constructor or the public fields,
''' before calling any Execute method; each call opens and closes its own connection.
''' </summary>
Public Class DataAccess

#Region "Data Members"
    ''' <summary>
    ''' Picks the Select Case branch in each public method; it defaults to SqlServer when the
    ''' parameterless or no-type constructors are used.
    ''' </summary>
    Public DataBaseType As enumDBType = enumDBType.SqlServer
    ''' <summary>
    ''' In VB a Nothing string compares equal to "", so the public Execute methods reject both
    ''' Nothing and an empty value, but a value of only spaces passes their check.
    ''' </summary>
    Public ConnectionString As String
    ''' <summary>
    ''' Becomes the DataSetName of every DataSet the query methods return; Fill names the tables
    ''' inside it itself, as Table, Table1 and so on.
    ''' </summary>
    Public DSName As String = "DS"
    ''' <summary>
    ''' One member for each provider branch. The ODBC and SQLServerCE members fall through to empty
    ''' Case blocks, with no work done, in ExecuteInsert, ExecuteSP and executeSPNonQuery.
    ''' </summary>
    Public Enum enumDBType
        SqlServer
        ODBC
        SQLServerCE
    End Enum
    Private _SQLConn As SqlConnection
    Private _ODBCConn As OdbcConnection
    Private _SQLCEConn As SqlCeConnection
    ''' <summary>
    ''' Shared, so a change made through one instance changes the timeout, in seconds, for SqlClient
    ''' and ODBC commands built by all instances; ResetCommandTimeout puts it back to 30.
    ''' </summary>
    Public Shared CommandTimeout As Integer = 30
    ''' <summary>
    ''' Shared and written only by the four-argument constructor, so the last such constructor call
    ''' decides, for every instance, whether the Close* helpers close and dispose connections or
    ''' leave them as they are.
    ''' </summary>
    Private Shared KeepConnectionOpen As Boolean = False
#End Region

#Region "Constructors"

    Public Sub New()
        'default constructor
    End Sub
    ''' <summary>
    ''' Leaves ConnectionString unset, so it must be assigned before any Execute call or that call
    ''' throws.
    ''' </summary>
    Public Sub New(ByVal DBType As enumDBType)
        Me.DataBaseType = DBType
    End Sub
    ''' <summary>
    ''' Stores the type and connection string without opening anything; each Execute call opens its
    ''' own connection later.
    ''' </summary>
    Public Sub New(ByVal DBType As enumDBType, ByVal CS As String)
        Me.DataBaseType = DBType
        Me.ConnectionString = CS
    End Sub
    ''' <summary>
    ''' Also sets the Shared KeepConnectionOpen flag, so this choice reaches every DataAccess
    ''' instance and not just this one.
    ''' </summary>
    Public Sub New(ByVal DBType As enumDBType, ByVal CS As String, ByVal KeepConnectionOpen As Boolean)
        Me.DataBaseType = DBType
        Me.ConnectionString = CS
        DataAccess.KeepConnectionOpen = KeepConnectionOpen
        ' Only the SQL Server Compact branch opens its connection here, so a bad CE connection
        ' string fails at construction while the other two types fail on first use.
        Select Case DBType
            Case enumDBType.ODBC
                Me._ODBCConn = New OdbcConnection(CS)
            Case enumDBType.SqlServer
                Me._SQLConn = New SqlConnection(CS)
            Case enumDBType.SQLServerCE
                Me._SQLCEConn = New SqlCeConnection(CS)
                ' If Open throws, the exception leaves the constructor unwrapped and no instance
                ' is returned.
                Me._SQLCEConn.Open()
        End Select
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Tests the connection string by opening and closing a fresh connection of the selected type.
    ''' It replaces whatever connection the four-argument constructor stored in the matching field
    ''' and leaves that field Nothing afterwards.
    ''' </summary>
    Public Function IsConnected() As Boolean
        Dim retVal As Boolean = False
        Try
            ' A string of only spaces trims to "" and returns False without any connection
            ' attempt; a Nothing ConnectionString makes Trim throw, and that exception is wrapped
            ' by the Catch below.
            If Me.ConnectionString.Trim <> "" Then
                Select Case Me.DataBaseType
                    Case enumDBType.ODBC
                        ' The If IsNot Nothing test that follows is always true right after New; a
                        ' failed Open throws instead of giving False, so any failure to connect
                        ' reaches the caller as an exception.
                        Me._ODBCConn = New OdbcConnection(Me.ConnectionString)
                        If Me._ODBCConn IsNot Nothing Then
                            Me._ODBCConn.Open()
                            If Me._ODBCConn.State = ConnectionState.Open Then
                                retVal = True
                                Me._ODBCConn.Close()
                            End If
                            Me._ODBCConn.Dispose()
                            Me._ODBCConn = Nothing
                        End If
                    Case enumDBType.SqlServer
                        Me._SQLConn = New SqlConnection(Me.ConnectionString)
                        If Me._SQLConn IsNot Nothing Then
                            Me._SQLConn.Open()
                            If Me._SQLConn.State = ConnectionState.Open Then
                                retVal = True
                                Me._SQLConn.Close()
                            End If
                            Me._SQLConn.Dispose()
                            Me._SQLConn = Nothing
                        End If
                    Case enumDBType.SQLServerCE
                        Me._SQLCEConn = New SqlCeConnection(Me.ConnectionString)
                        If Me._SQLCEConn IsNot Nothing Then
                            Me._SQLCEConn.Open()
                            If Me._SQLCEConn.State = ConnectionState.Open Then
                                retVal = True
                                Me._SQLCEConn.Close()
                            End If
                            Me._SQLCEConn.Dispose()
                            Me._SQLCEConn = Nothing
                        End If

                End Select
            End If
        Catch ex As Exception
            ' New StackFrame() with no argument describes the current method, so the message reads
            ' "Error in DataAccess.IsConnected()." and the real cause is in InnerException.
            Throw New Exception("Error in DataAccess." + New StackFrame().GetMethod().Name + "().", ex)
        End Try

        ' True only when Open reached the Open state; False only for a blank connection string.
        Return retVal
    End Function
    ''' <summary>
    ''' Returns the filled DataSet named DSName. For SqlServer the call goes through the retry
    ''' wrapper, which can give back Nothing after three network failures in a row.
    ''' </summary>
    Public Overloads Function ExecuteQuery(ByVal SqlStatement As String) As DataSet
        Dim retVal As New DataSet
        Try
            ' Nothing also matches "" here by VB string comparison, so an unset ConnectionString
            ' throws this message, which the Catch below then wraps.
            If ConnectionString = "" Then
                Throw New Exception("Error executing data access - No Connection string supplied")
            Else
                retVal = New DataSet
                Select Case DataBaseType
                    Case enumDBType.ODBC
                        retVal = _executeODBCQuery(ConnectionString, SqlStatement, DSName)
                    Case enumDBType.SqlServer
                        retVal = _executeSQLQuery(ConnectionString, SqlStatement, DSName)
                    Case enumDBType.SQLServerCE
                        retVal = _executeSQLCEQuery(ConnectionString, SqlStatement, DSName)
                End Select
            End If
        Catch ex As Exception
            ' Example chain for bad SQL on SqlServer: SqlException, inside "Error executing SQL
            ' statement.", inside "Error in _executeSQLQuery().", inside "Error in
            ' ExecuteQuery()."; the retry wrapper rethrows with Throw, so it adds no level of its
            ' own.
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
        End Try

        Return retVal
    End Function
    ''' <summary>
    ''' Returns the affected-row count that the provider's ExecuteNonQuery reports for the
    ''' statement.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal SqlStatement As String) As Integer
        Dim retVal As Integer
        Try
            If ConnectionString = "" Then
                Throw New Exception("Error executing data access - No Connection string supplied")
            Else

                Select Case Me.DataBaseType
                    Case enumDBType.ODBC
                        retVal = _ExecuteODBCNonQuery(ConnectionString, SqlStatement)
                    Case enumDBType.SqlServer
                        retVal = _executeSQLNonQuery(ConnectionString, SqlStatement)
                    Case enumDBType.SQLServerCE
                        retVal = _executeSQLCENonQuery(ConnectionString, SqlStatement)
                End Select
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Returns the identity value that SCOPE_IDENTITY() gives for the insert. Only SqlServer does
    ''' any work; for ODBC and SQLServerCE nothing runs and 0 is returned.
    ''' </summary>
    Public Function ExecuteInsert(ByVal SqlStatement As String) As Integer
        Dim retVal As Integer = 0
        Try
            If ConnectionString = "" Then
                Throw New Exception("Error executing data access - No Connection string supplied")
            Else
                Select Case Me.DataBaseType
                    Case enumDBType.SqlServer
                        Dim sqlConn As SqlConnection = Nothing
                        ' The connection is created here but not opened; _executeSQLInsert opens
                        ' it when it sees a state other than Open.
                        sqlConn = New SqlConnection(ConnectionString)
                        Try
                            ' CloseConnection in the Finally disposes the connection unless
                            ' KeepConnectionOpen is set, and its own errors are swallowed so they
                            ' cannot hide an error from the insert.
                            retVal = _executeSQLInsert(sqlConn, SqlStatement)
                        Finally
                            Try
                                If sqlConn IsNot Nothing Then
                                    CloseConnection(sqlConn)
                                End If
                            Catch
                            End Try
                        End Try
                    ' Empty branches: with these types the method skips the database and returns
                    ' the initial 0.
                    Case enumDBType.ODBC
                    Case enumDBType.SQLServerCE
                End Select
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Runs spName as a stored procedure and returns every result set it produces in one DataSet;
    ''' the SqlStatement argument is not passed on to the call below.
    ''' </summary>
    Public Function ExecuteSP(ByVal SqlStatement As String, ByVal spName As String, ByVal Args() As SqlParameter) As DataSet
        Dim retVal As New DataSet
        Try
            If ConnectionString = "" Then
                Throw New Exception("Error executing data access - No Connection string supplied")
            Else
                Select Case Me.DataBaseType
                    Case enumDBType.SqlServer
                        ' Only SqlServer is handled; for the other types the empty DataSet created
                        ' above is returned.
                        retVal = _executeSQLSP(ConnectionString, spName, DSName, Args)
                    Case enumDBType.ODBC
                    Case enumDBType.SQLServerCE
                End Select
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Runs a stored procedure for its side effects and returns the count from ExecuteNonQuery; for
    ''' ODBC and SQLServerCE it returns 0 without running anything.
    ''' </summary>
    Public Function executeSPNonQuery(ByVal spName As String, ByVal arguments() As SqlParameter) As Integer
        Dim retVal As Integer
        Try
            If ConnectionString = "" Then
                Throw New Exception("Error executing data access - No Connection string supplied")
            Else
                Select Case Me.DataBaseType
                    Case enumDBType.SqlServer
                        retVal = _executeSQLSPNonQuery(ConnectionString, spName, arguments)
                    Case enumDBType.ODBC
                    Case enumDBType.SQLServerCE
                End Select
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Returns the first column of the first row as text; a query that yields no rows returns "",
    ''' because the helpers turn a Nothing result into "".
    ''' </summary>
    Public Function executeScalar(ByVal sqlStatement As String) As String
        Dim retVal As String = ""
        Try
            If ConnectionString = "" Then
                Throw New Exception("Error executing data access - No Connection string supplied")
            Else
                Select Case Me.DataBaseType
                    Case enumDBType.ODBC
                        retVal = _executeODBCScalar(ConnectionString, sqlStatement)
                    Case enumDBType.SqlServer
                        retVal = _executeSQLScalar(ConnectionString, sqlStatement)
                    Case enumDBType.SQLServerCE
                        retVal = _executeSQLCEScalar(ConnectionString, sqlStatement)
                End Select
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
        End Try
        Return retVal
    End Function

#Region "SQL Server Stored Procedure Functions"
    ''' <summary>
    ''' Owns the connection's lifetime: it opens the connection, delegates to the overload that
    ''' takes a connection, and closes it in Finally whether or not the call failed.
    ''' </summary>
    Private Shared Overloads Function _executeSQLSP(ByVal connString As String, _
                                               ByVal spName As String, _
                                               ByVal datasetName As String, _
                                               ByVal arguments() As SqlParameter) As DataSet
        Dim retVal As DataSet
        Dim sqlConn As SqlConnection = Nothing
        Try
            sqlConn = OpenSQLConnection(connString)
            retVal = _executeSQLSP(sqlConn, _
                                   spName, _
                                   datasetName, _
                                   arguments)
        Catch ex As Exception
            ' Throw ex passes on the same exception object, which the inner overload has already
            ' wrapped, so no new level is added here.
            Throw ex
        Finally
            Try
                If sqlConn IsNot Nothing Then
                    CloseConnection(sqlConn)
                End If
            Catch
            End Try

            sqlConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Takes a connection that is already open and never closes it; closing is left to the caller.
    ''' </summary>
    Private Shared Overloads Function _executeSQLSP(ByRef sqlConn As SqlConnection, _
                                               ByVal spName As String, _
                                               ByVal datasetName As String, _
                                               ByVal arguments() As SqlParameter) As DataSet
        Dim retVal As DataSet
        Dim cmd As SqlCommand = Nothing
        Dim da As SqlDataAdapter = Nothing
        Dim ds As DataSet = Nothing

        Try
            Try
                cmd = New SqlCommand
                ' With CommandType.StoredProcedure, CommandText holds only the procedure name, and
                ' the argument values come from Parameters.
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = spName
                cmd.Connection = sqlConn
                ds = New DataSet(datasetName)
                da = New SqlDataAdapter(cmd)
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                If arguments IsNot Nothing Then
                    ' Nothing entries in the array are skipped, so callers can pass a sparse
                    ' array. A SqlParameter that already belongs to another command's collection
                    ' makes Add throw, which is reported as "Error adding parameters to command
                    ' object."
                    For Each tmpParameter In arguments
                        If tmpParameter IsNot Nothing Then
                            cmd.Parameters.Add(tmpParameter)
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw New Exception("Error adding parameters to command object.", ex)
            End Try

            Try
                ' Fill adds one table for each result set the procedure returns, named Table,
                ' Table1 and so on in the DataSet that carries datasetName.
                da.Fill(ds)
            Catch ex As Exception
                Throw New Exception("Error executing '" + spName + "'.", ex)
            End Try

            retVal = ds
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

            If Not da Is Nothing Then
                da.Dispose()
            End If
            da = Nothing

            If Not ds Is Nothing Then
                ds.Dispose()
            End If
            ds = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Same open, delegate and close pattern as _executeSQLSP, but returns the count from
    ''' ExecuteNonQuery.
    ''' </summary>
    Private Shared Overloads Function _executeSQLSPNonQuery(ByVal connString As String, _
                                               ByVal spName As String, _
                                               ByVal arguments() As SqlParameter) As Integer
        Dim retVal As Integer
        Dim sqlConn As SqlConnection = Nothing
        Try
            sqlConn = OpenSQLConnection(connString)
            retVal = _executeSQLSPNonQuery(sqlConn, _
                                           spName, _
                                           arguments)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If sqlConn IsNot Nothing Then
                    CloseConnection(sqlConn)
                End If
            Catch
            End Try
            sqlConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' For a procedure that runs SET NOCOUNT ON, ExecuteNonQuery reports -1 rather than a row
    ''' count.
    ''' </summary>
    Private Shared Overloads Function _executeSQLSPNonQuery(ByRef sqlConn As SqlConnection, _
                                                ByVal spName As String, _
                                                ByVal arguments() As SqlParameter) As Integer
        Dim retVal As Integer
        Dim cmd As SqlCommand = Nothing
        Try
            Try
                cmd = New SqlCommand
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = spName
                cmd.Connection = sqlConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                If arguments IsNot Nothing Then
                    For Each tmpParameter In arguments
                        If tmpParameter IsNot Nothing Then
                            cmd.Parameters.Add(tmpParameter)
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw New Exception("Error adding parameters to command object.", ex)
            End Try

            Try
                ' Output and return-value parameters in the caller's array are filled in once this
                ' call returns, so the caller can read them from the objects it passed.
                retVal = cmd.ExecuteNonQuery
            Catch ex As Exception
                Throw New Exception("Error executing stored procedure.", ex)
            End Try
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Opens a SQL Server connection, runs the procedure as a scalar call and closes the connection
    ''' in Finally.
    ''' </summary>
    Private Shared Overloads Function _executeSQLSPScalar(ByVal connString As String, _
                                                ByVal spName As String, _
                                                ByVal arguments() As SqlParameter) As String
        Dim retVal As String
        Dim sqlConn As SqlConnection = Nothing
        Try
            sqlConn = OpenSQLConnection(connString)
            retVal = _executeSQLSPScalar(sqlConn, _
                                           spName, _
                                           arguments)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If sqlConn IsNot Nothing Then
                    CloseConnection(sqlConn)
                End If
            Catch
            End Try
            sqlConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Returns ExecuteScalar's value as a string with no check for Nothing, unlike the text scalar
    ''' helpers.
    ''' </summary>
    Private Shared Overloads Function _executeSQLSPScalar(ByRef sqlConn As SqlConnection, _
                                               ByVal spName As String, _
                                               ByVal arguments() As SqlParameter) As String
        Dim retVal As String
        Dim cmd As SqlCommand = Nothing
        Try
            Try
                cmd = New SqlCommand
                cmd.CommandType = CommandType.StoredProcedure
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = spName
                cmd.Connection = sqlConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                If arguments IsNot Nothing Then
                    For Each tmpParameter In arguments
                        If tmpParameter IsNot Nothing Then
                            cmd.Parameters.Add(tmpParameter)
                        End If
                    Next
                End If
            Catch ex As Exception
                Throw New Exception("Error adding parameters to command object.", ex)
            End Try

            Try
                ' If the procedure returns no rows, ExecuteScalar gives Nothing and the ToString
                ' call throws; that error is reported as "Error executing stored procedure." A
                ' DBNull value gives "".
                retVal = cmd.ExecuteScalar.ToString
            Catch ex As Exception
                Throw New Exception("Error executing stored procedure.", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

        End Try
        Return retVal
    End Function
#End Region

#Region "ODBC Private Functions"
    ''' <summary>
    ''' Opens an ODBC connection, fills the DataSet through the connection overload, and closes the
    ''' connection through CloseODBCConnection in Finally.
    ''' </summary>
    Private Shared Overloads Function _executeODBCQuery(ByVal Connstring As String, _
                                                        ByVal sqlStatement As String, _
                                                        ByVal datasetName As String) As DataSet
        Dim retVal As DataSet
        Dim odbcConn As OdbcConnection = Nothing
        Try
            odbcConn = OpenODBCConnection(Connstring)
            retVal = _executeODBCQuery(odbcConn, sqlStatement, datasetName)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If odbcConn IsNot Nothing Then
                    CloseODBCConnection(odbcConn)
                End If
            Catch
            End Try
            odbcConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Runs sqlStatement as plain text through an OdbcDataAdapter; any parameter markers in the
    ''' text stay unbound, because no parameters are added.
    ''' </summary>
    Private Shared Overloads Function _executeODBCQuery(ByVal odbcConn As OdbcConnection, _
                                                        ByVal sqlStatement As String, ByVal DatasetName As String) As DataSet
        Dim retVal As DataSet
        Dim cmd As OdbcCommand = Nothing
        Dim da As OdbcDataAdapter = Nothing
        Dim ds As DataSet = Nothing

        Try

            Try
                cmd = New OdbcCommand
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = sqlStatement
                cmd.Connection = odbcConn
                ds = New DataSet(DatasetName)
                da = New OdbcDataAdapter(cmd)
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                da.Fill(ds)
            Catch ex As Exception
                Throw New Exception("Error executing SQL statement.", ex)
            End Try

            retVal = ds


        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

            If Not da Is Nothing Then
                da.Dispose()
            End If
            da = Nothing

            If Not ds Is Nothing Then
                ds.Dispose()
            End If
            ds = Nothing

        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Returns from inside the Try; the Finally still runs CloseODBCConnection before control goes
    ''' back to the caller.
    ''' </summary>
    Private Shared Overloads Function _ExecuteODBCNonQuery(ByVal ConnString As String, ByVal SqlStatement As String) As Integer
        Dim conn As OdbcConnection = Nothing
        Try
            conn = OpenODBCConnection(ConnString)
            ' The count is the one reported by the ODBC driver, so what it means depends on that
            ' driver.
            Return _ExecuteODBCNonQuery(conn, SqlStatement)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If conn IsNot Nothing Then
                    CloseODBCConnection(conn)
                End If
            Catch
            End Try
            conn = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Uses the connection as given and leaves it open; its lifetime belongs to the caller.
    ''' </summary>
    Private Shared Overloads Function _ExecuteODBCNonQuery(ByVal ODBCConn As OdbcConnection, _
                                                             ByVal sqlStatement As String) As Integer
        Dim retVal As Integer
        Dim cmd As OdbcCommand = Nothing
        Try
            Try
                cmd = New OdbcCommand
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = sqlStatement
                cmd.Connection = ODBCConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                retVal = cmd.ExecuteNonQuery
            Catch ex As Exception
                Throw New Exception("Error executing ODBC Statement.", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Opens an ODBC connection, runs the scalar query and closes the connection in Finally.
    ''' </summary>
    Private Shared Overloads Function _executeODBCScalar(ByVal connString As String, _
                                               ByVal sqlStatement As String) As String
        Dim retVal As String
        Dim odbcConn As OdbcConnection = Nothing
        Try
            odbcConn = OpenODBCConnection(connString)
            retVal = _executeODBCScalar(odbcConn, sqlStatement)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If odbcConn IsNot Nothing Then
                    CloseODBCConnection(odbcConn)
                End If
            Catch
            End Try
            odbcConn = Nothing
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' A Nothing result, which means no rows, becomes ""; a DBNull value also becomes "" through
    ''' ToString.
    ''' </summary>
    Private Shared Overloads Function _executeODBCScalar(ByRef sqlConn As OdbcConnection, _
                                              ByVal sqlStatement As String) As String
        Dim retVal As String
        Dim cmd As OdbcCommand = Nothing
        Try
            Try
                cmd = New OdbcCommand
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = sqlStatement
                cmd.Connection = sqlConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                ' Only the first column of the first row is kept; any further columns or rows are
                ' dropped.
                Dim result As Object = cmd.ExecuteScalar
                If result Is Nothing Then
                    retVal = ""
                Else
                    retVal = result.ToString
                End If
            Catch ex As Exception
                Throw New Exception("Error executing stored procedure.", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

        End Try
        Return retVal
    End Function
#End Region

#Region "SQL Server Compact Edition Private Functions"
    ''' <summary>
    ''' Opens a SQL Server Compact connection, fills the DataSet and then closes the connection.
    ''' </summary>
    Private Shared Overloads Function _executeSQLCEQuery(ByVal connString As String, _
                                                     ByVal sqlStatement As String, _
                                                     ByVal datasetName As String) As DataSet
        Dim retVal As DataSet
        Dim sqlCeConn As SqlCeConnection = Nothing
        Try
            sqlCeConn = OPenCEConnection(connString)
            retVal = _executeSQLCEQuery(sqlCeConn, _
                                        sqlStatement, _
                                        datasetName)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                ' No Nothing check is needed here, because CloseCEConnection tests for Nothing
                ' itself; any error it raises is swallowed.
                CloseCEConnection(sqlCeConn)
            Catch
            End Try
            sqlCeConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Builds an SqlCeCommand and fills a DataSet named datasetName from it on a connection that is
    ''' already open.
    ''' </summary>
    Private Shared Overloads Function _executeSQLCEQuery(ByRef sqlConn As SqlCeConnection, _
                                                         ByVal sqlStatement As String, _
                                                         ByVal datasetName As String) As DataSet
        Dim retVal As DataSet
        Dim cmd As SqlCeCommand = Nothing
        Dim da As SqlCeDataAdapter = Nothing
        Dim ds As DataSet = Nothing

        Try

            Try
                cmd = New SqlCeCommand
                ' CommandTimeout is not set from the Shared value on this path, so the Shared
                ' setting does not apply to Compact queries.
                cmd.CommandType = CommandType.Text
                cmd.CommandText = sqlStatement
                cmd.Connection = sqlConn
                ds = New DataSet(datasetName)
                da = New SqlCeDataAdapter(cmd)
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                da.Fill(ds)
            Catch ex As Exception
                Throw New Exception("Error executing SQL statement.", ex)
            End Try

            retVal = ds

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

            If Not da Is Nothing Then
                da.Dispose()
            End If
            da = Nothing

            If Not ds Is Nothing Then
                ds.Dispose()
            End If
            ds = Nothing

        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Opens a Compact connection, runs the statement for its row count and closes the connection
    ''' in Finally.
    ''' </summary>
    Private Shared Overloads Function _executeSQLCENonQuery(ByVal connString As String, _
                                                ByVal sqlStatement As String) As Integer
        Dim retVal As Integer
        Dim sqlConn As SqlCeConnection = Nothing
        Try
            sqlConn = OPenCEConnection(connString)
            retVal = _executeSQLCENonQuery(sqlConn, _
                                           sqlStatement)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If Not sqlConn Is Nothing Then
                    CloseCEConnection(sqlConn)
                End If
            Catch
            End Try
            sqlConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Runs one text statement on the open Compact connection and returns ExecuteNonQuery's count.
    ''' </summary>
    Private Shared Overloads Function _executeSQLCENonQuery(ByRef sqlConn As SqlCeConnection, _
                                                ByVal sqlStatement As String) As Integer
        Dim retVal As Integer
        Dim cmd As SqlCeCommand = Nothing
        Try

            Try
                cmd = New SqlCeCommand
                cmd.CommandType = CommandType.Text
                cmd.CommandText = sqlStatement
                cmd.Connection = sqlConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                retVal = cmd.ExecuteNonQuery
            Catch ex As Exception
                Throw New Exception("Error executing SQL statement.", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Opens a Compact connection, runs the scalar query and closes the connection in Finally.
    ''' </summary>
    Private Shared Overloads Function _executeSQLCEScalar(ByVal connString As String, _
                                                    ByVal sqlStatement As String) As String
        Dim retVal As String
        Dim sqlConn As SqlCeConnection = Nothing
        Try
            sqlConn = OPenCEConnection(connString)
            retVal = _executeSQLCEScalar(sqlConn, _
                                           sqlStatement)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If Not sqlConn Is Nothing Then
                    CloseCEConnection(sqlConn)
                End If
            Catch
            End Try
            sqlConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Returns the first column of the first row as text, or "" when there are no rows.
    ''' </summary>
    Private Shared Overloads Function _executeSQLCEScalar(ByRef sqlConn As SqlCeConnection, _
                                               ByVal sqlStatement As String) As String
        Dim retVal As String
        Dim cmd As SqlCeCommand = Nothing
        Try
            Try
                cmd = New SqlCeCommand
                cmd.CommandType = CommandType.Text
                ' Sets the timeout to 0 instead of taking the Shared CommandTimeout.
                cmd.CommandTimeout = 0
                cmd.CommandText = sqlStatement
                cmd.Connection = sqlConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                ' CObj adds nothing to the value here; the Nothing test that follows catches the
                ' case where no rows come back.
                Dim result As Object = CObj(cmd.ExecuteScalar)
                If result Is Nothing Then
                    retVal = ""
                Else
                    retVal = result.ToString
                End If
            Catch ex As Exception
                Throw New Exception("Error executing stored procedure.", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing
        End Try
        Return retVal
    End Function
#End Region

#Region "SQL Server Private Functions"
    ''' <summary>
    ''' Wraps the query in a loop that retries only SQL Server errors whose innermost message starts
    ''' with "General network error". Example: two such failures and then a success return the
    ''' DataSet on the third pass; three failures end the loop and return Nothing.
    ''' </summary>
    Private Shared Overloads Function _executeSQLQuery(ByVal connString As String, _
                                                        ByVal sqlStatement As String, _
                                                        ByVal datasetName As String) As DataSet
        Dim sqlConn As SqlConnection = Nothing
        Dim boolSuccess As Boolean = False
        Dim intFailCount As Integer = 0

        ' boolSuccess is never set to True, so the loop stops only through the Return inside Try,
        ' a rethrow, or intFailCount reaching 3.
        Do ' Retry on general network errors, giving up after 3 failures
            Try
                sqlConn = OpenSQLConnection(connString)
                Return _executeSQLQuery(sqlConn, sqlStatement, datasetName)
            Catch ex1 As Exception When TypeOf ex1.GetBaseException Is SqlException
                ' The test is on the start of the message text, so it depends on SQL Server
                ' reporting the error in English with this exact wording.
                If ex1.GetBaseException.Message.StartsWith("General network error") Then
                    intFailCount += 1
                Else
                    ' A bare Throw rethrows the caught exception unchanged, so any other SQL error
                    ' leaves the loop at once with its wrapping intact.
                    Throw
                End If
            Catch ex As Exception
                Throw ex
            Finally
                Try
                    If sqlConn IsNot Nothing Then
                        CloseConnection(sqlConn)
                    End If
                Catch
                End Try
                sqlConn = Nothing
            End Try
        Loop Until boolSuccess Or intFailCount = 3

        ' Reached only after three network failures; ExecuteQuery then hands Nothing to its caller
        ' rather than throwing.
        Return Nothing
    End Function
    ''' <summary>
    ''' Runs sqlStatement as text with the Shared CommandTimeout on an open connection and returns a
    ''' DataSet named datasetName.
    ''' </summary>
    Private Shared Overloads Function _executeSQLQuery(ByRef sqlConn As SqlConnection, _
                                                                 ByVal sqlStatement As String, _
                                                                 ByVal datasetName As String) As DataSet
        Dim retVal As DataSet
        Dim cmd As SqlCommand = Nothing
        Dim da As SqlDataAdapter = Nothing
        Dim ds As DataSet = Nothing

        Try

            Try
                cmd = New SqlCommand
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = sqlStatement
                cmd.Connection = sqlConn
                ds = New DataSet(datasetName)
                da = New SqlDataAdapter(cmd)
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                da.Fill(ds)
            Catch ex As Exception
                Throw New Exception("Error executing SQL statement.", ex)
            End Try

            retVal = ds

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

            If Not da Is Nothing Then
                da.Dispose()
            End If
            da = Nothing

            If Not ds Is Nothing Then
                ds.Dispose()
            End If
            ds = Nothing

        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Works on a connection that may still be closed, and it adds the SCOPE_IDENTITY() query to
    ''' the end of the caller's SQL.
    ''' </summary>
    Private Shared Overloads Function _executeSQLInsert(ByRef sqlConn As SqlConnection, _
                                                             ByVal sqlStatement As String) As Integer
        Dim cmd As SqlCommand = Nothing
        cmd = New SqlCommand

        cmd.Connection = sqlConn
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sqlStatement
        Try
            ' ExecuteInsert passes a connection it has not opened, so this Open is what connects
            ' it; a connection that is already open is left as it is.
            If cmd.Connection.State <> ConnectionState.Open Then
                cmd.Connection.Open()
            End If
            ' SCOPE_IDENTITY() only sees identity values from its own batch and scope, so it runs in
            ' the same batch as the insert. If the statement produced no identity value, the result
            ' is NULL and CInt of DBNull.Value throws.
            cmd.CommandText = sqlStatement + vbCrLf + "Select SCOPE_IDENTITY() as InsertedID"
            ' SCOPE_IDENTITY() returns a numeric value, and CInt converts it. Example: an identity
            ' of 42 comes back as 42 and is returned as the Integer 42, while a value above
            ' Integer.MaxValue throws an OverflowException.
            Return CInt(cmd.ExecuteScalar)
        Finally
            cmd.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Opens a SQL Server connection, runs the statement for its row count and closes the
    ''' connection in Finally.
    ''' </summary>
    Private Shared Overloads Function _executeSQLNonQuery(ByVal connString As String, _
                                                ByVal sqlStatement As String) As Integer
        Dim retVal As Integer
        Dim sqlConn As SqlConnection = Nothing
        Try
            sqlConn = OpenSQLConnection(connString)
            retVal = _executeSQLNonQuery(sqlConn, _
                                           sqlStatement)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If sqlConn IsNot Nothing Then
                    CloseConnection(sqlConn)
                End If
            Catch
            End Try
            sqlConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Returns ExecuteNonQuery's count for the text statement. A batch of several statements
    ''' reports the sum of the rows they affect.
    ''' </summary>
    Private Shared Overloads Function _executeSQLNonQuery(ByRef sqlConn As SqlConnection, _
                                                ByVal sqlStatement As String) As Integer
        Dim retVal As Integer
        Dim cmd As SqlCommand = Nothing
        Try
            Try
                cmd = New SqlCommand
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = sqlStatement
                cmd.Connection = sqlConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                retVal = cmd.ExecuteNonQuery
            Catch ex As Exception
                Throw New Exception("Error executing SQL statement.", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Opens a SQL Server connection, runs the scalar query and closes the connection in Finally.
    ''' </summary>
    Private Shared Overloads Function _executeSQLScalar(ByVal connString As String, _
                                               ByVal sqlStatement As String) As String

        Dim retVal As String
        Dim sqlConn As SqlConnection = Nothing
        Try
            sqlConn = OpenSQLConnection(connString)
            retVal = _executeSQLScalar(sqlConn, sqlStatement)
        Catch ex As Exception
            Throw ex
        Finally
            Try
                If sqlConn IsNot Nothing Then
                    CloseConnection(sqlConn)
                End If
            Catch
            End Try
            sqlConn = Nothing
        End Try
        Return retVal
    End Function
    ''' <summary>
    ''' Uses the Shared CommandTimeout, and turns a missing result into "".
    ''' </summary>
    Private Shared Overloads Function _executeSQLScalar(ByRef sqlConn As SqlConnection, _
                                               ByVal sqlStatement As String) As String
        Dim retVal As String
        Dim cmd As SqlCommand = Nothing
        Try
            Try
                cmd = New SqlCommand
                cmd.CommandType = CommandType.Text
                cmd.CommandTimeout = CommandTimeout
                cmd.CommandText = sqlStatement
                cmd.Connection = sqlConn
            Catch ex As Exception
                Throw New Exception("Error configuring database objects.", ex)
            End Try

            Try
                ' ExecuteScalar reads only the first column of the first row; it gives Nothing for
                ' no rows and DBNull.Value for a NULL, which ToString turns into "".
                Dim result As Object = CObj(cmd.ExecuteScalar)
                If result Is Nothing Then
                    retVal = ""
                Else
                    retVal = result.ToString
                End If
            Catch ex As Exception
                Throw New Exception("Error executing stored procedure.", ex)
            End Try

        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            If Not cmd Is Nothing Then
                cmd.Dispose()
            End If
            cmd = Nothing

        End Try
        Return retVal
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Doubles each single quote so that a value can be placed inside a quoted SQL literal.
    ''' Example: it's becomes it''s. A Nothing argument makes Replace throw, and that error is
    ''' wrapped.
    ''' </summary>
    Public Shared Function formatSQL(ByVal strSQL As String) As String
        Try
            Return strSQL.Replace("'", "''")
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        End Try
    End Function
    ''' <summary>
    ''' Puts back the default of 30 seconds for every instance, because CommandTimeout is Shared.
    ''' </summary>
    Public Shared Sub ResetCommandTimeout()
        CommandTimeout = 30
    End Sub
    ''' <summary>
    ''' Returns an open OdbcConnection. Both a missing connection string and a failed Open come out
    ''' wrapped as "Error opening connection." and then again with this method's name.
    ''' </summary>
    Private Shared Function OpenODBCConnection(ByVal connString As String) As OdbcConnection
        Dim tmpConn As OdbcConnection = Nothing
        Try
            Try
                If connString = "" Then
                    Throw New Exception("No Connection String supplied.")
                Else
                    Try
                        tmpConn = New OdbcConnection(connString)
                    Catch ex As Exception
                        Throw New Exception("Error Creating ODBC.OdbcConnection instance.", ex)
                    End Try
                    ' This Open sits inside the try whose Catch adds "Error opening connection.";
                    ' the same layering happens in OPenCEConnection and OpenSQLConnection through
                    ' their own inner try.
                    tmpConn.Open()
                End If
            Catch ex As Exception
                Throw New Exception("Error opening connection.", ex)
            End Try
            Return tmpConn
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            ' The Return value has already been computed before Finally runs, so clearing the
            ' local here does not change what the caller receives.
            tmpConn = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns an open SqlCeConnection, and wraps any failure to create or open it in a message
    ''' naming the step that failed.
    ''' </summary>
    Private Shared Function OPenCEConnection(ByVal ConnectionString As String) As SqlCeConnection
        Dim tmpConn As SqlCeConnection = Nothing
        Try
            If ConnectionString = "" Then
                Throw New Exception("No Connection String supplied.")
            Else
                Try
                    tmpConn = New SqlCeConnection(ConnectionString)
                Catch ex As Exception
                    Throw New Exception("Error creating SqlCEClient.SqlCEConnection instance.", ex)
                End Try
                Try
                    tmpConn.Open()
                Catch ex As Exception
                    Throw New Exception("Error opening connection.", ex)
                End Try
            End If
            Return tmpConn
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            tmpConn = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns an open SqlConnection. The SqlException from a failed Open ends up two levels down,
    ''' which is why the retry loop reads GetBaseException.
    ''' </summary>
    Private Shared Function OpenSQLConnection(ByVal ConnectionString As String) As SqlConnection
        Dim tmpConn As SqlConnection = Nothing
        Try
            If ConnectionString = "" Then
                Throw New Exception("No Connection String supplied.")
            Else
                Try
                    tmpConn = New SqlConnection(ConnectionString)
                Catch ex As Exception
                    Throw New Exception("Error creating SqlClient.SqlConnection instance.", ex)
                End Try
                Try
                    tmpConn.Open()
                Catch ex As Exception
                    Throw New Exception("Error opening connection.", ex)
                End Try
            End If
            ' The caller owns the returned connection and must pass it to CloseConnection.
            Return tmpConn
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        Finally
            tmpConn = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Closes and disposes the connection unless the Shared KeepConnectionOpen is True, in which
    ''' case it does nothing at all. Setting the ByVal parameter to Nothing affects only this local
    ''' copy.
    ''' </summary>
    Private Shared Sub CloseODBCConnection(ByVal odbcConn As OdbcConnection)
        Try
            If Not DataAccess.KeepConnectionOpen Then
                If odbcConn IsNot Nothing AndAlso odbcConn.State <> ConnectionState.Closed Then
                    odbcConn.Close()
                End If
                If odbcConn IsNot Nothing Then
                    odbcConn.Dispose()
                End If
                odbcConn = Nothing
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does the same as CloseODBCConnection for Compact connections, and accepts Nothing without
    ''' error.
    ''' </summary>
    Private Shared Sub CloseCEConnection(ByVal SqlCeConn As SqlCeConnection)
        Try
            If Not DataAccess.KeepConnectionOpen Then
                If SqlCeConn IsNot Nothing AndAlso SqlCeConn.State <> ConnectionState.Closed Then
                    SqlCeConn.Close()
                End If
                If SqlCeConn IsNot Nothing Then
                    SqlCeConn.Dispose()
                End If
                SqlCeConn = Nothing
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        End Try
    End Sub
    ''' <summary>
    ''' ByRef, unlike the other two Close helpers, so when KeepConnectionOpen is False the caller's
    ''' own variable is also set to Nothing.
    ''' </summary>
    Private Shared Sub CloseConnection(ByRef sqlConn As SqlConnection)
        Try
            If Not DataAccess.KeepConnectionOpen Then
                ' The State check avoids closing a connection that is already closed, and Dispose
                ' below still runs for it.
                If sqlConn IsNot Nothing AndAlso sqlConn.State <> ConnectionState.Closed Then
                    sqlConn.Close()
                End If
                If sqlConn IsNot Nothing Then
                    sqlConn.Dispose()
                End If
                sqlConn = Nothing
            End If
        Catch ex As Exception
            Throw New Exception("Error in " + New StackFrame().GetMethod().Name + "().", ex)
        End Try
    End Sub
End Class
