' Database utilities. One function rewrites the connect timeout in a SQL connection string, and
' CopyTable replaces the whole content of a destination table with the rows of a source query.
' CopyTable reads the source schema to build one parameterized INSERT, then deletes and inserts
' inside a single destination transaction, so the destination is either fully replaced or rolled
' back. Failures are logged through AppLogger instead of thrown, and the caller sees them only
' through the Boolean result.
Option Strict On
Option Explicit On

Imports System.Text.RegularExpressions

Imports RenleTro.Logger
Namespace Data
    Public Module Misc

        Public Function SetSqlConnectTimeout(SqlConnectionString As String, ConnectionTimeout As Integer) As String

            Try
                Dim ConnectTimeoutString As String = String.Concat("Connect Timeout=", ConnectionTimeout.ToString)

                ' Matches either "Connect Timeout" or "Connection Timeout", with any spaces around
                ' "=" and the digits after it, and Replace rewrites every match. For example,
                ' "Server=x;Connection Timeout = 15" with 30 becomes "Server=x;Connect
                ' Timeout=30". Matching is case-sensitive, so a lower-case key is not found and a
                ' second entry is appended.
                If Regex.Match(SqlConnectionString, "(?<ct>Connect(?:ion)? Timeout *= *)(?<value>[0-9]*)", RegexOptions.None).Success Then
                    Return Regex.Replace(SqlConnectionString, "(?<ct>Connect(?:ion)? Timeout *= *)(?<value>[0-9]*)", ConnectTimeoutString)
                Else
                    ' When no timeout is present, one trailing semicolon and any spaces after it
                    ' are dropped before appending, so "Server=x;" with 30 becomes
                    ' "Server=x;Connect Timeout=30" with no doubled separator.
                    Return String.Concat(Regex.Replace(SqlConnectionString, "; *$", ""), ";", ConnectTimeoutString)
                End If
            Catch
                ' Any regex failure, such as a Nothing connection string, returns the input
                ' unchanged.
                Return SqlConnectionString
            End Try

        End Function

        Public Function CopyTable(ByVal Source As IDbConnection, ByVal Destination As IDbConnection, ByVal TableName As String) As Boolean

            ' Copies every column of a table into the table of the same name at the destination.
            Return CopyTable(Source, "SELECT * FROM " & TableName, Destination, TableName)

        End Function

        Public Function CopyTable(ByVal Source As IDbConnection, SourceSql As String, ByVal Destination As IDbConnection, ByVal DstTableName As String) As Boolean

            Dim Result As Boolean
            Result = False

            Try

                ' Connect to source and destination.
                If Source.State = ConnectionState.Closed Then Source.Open()
                If Destination.State = ConnectionState.Closed Then Destination.Open()

                ' Get data into DataReader.
                Dim SrcCommand As IDbCommand
                SrcCommand = Source.CreateCommand
                SrcCommand.CommandText = SourceSql
                Dim DataReader As IDataReader = SrcCommand.ExecuteReader()

                ' Set up destination's ColumnLists for database insert statement.
                Dim DstCommand As IDbCommand
                DstCommand = Destination.CreateCommand

                Dim SrcColumnList As New List(Of String)
                Dim DstColumnList As New List(Of String)

                Dim RdrSchema As DataTable = DataReader.GetSchemaTable

                ' Set up a parameter for each source column.
                For Each Column As DataRow In RdrSchema.Rows

                    Dim SrcColumnName As String
                    SrcColumnName = Column("ColumnName").ToString

                    Dim DstColumnName As String
                    ' Each column becomes a named parameter "@Column". The INSERT lists the column
                    ' names and parameters in schema order, which is the same order the parameters
                    ' are added here.
                    DstColumnName = "@" & SrcColumnName

                    Dim Prm As IDbDataParameter
                    Prm = DstCommand.CreateParameter()

                    Prm.SourceColumn = SrcColumnName
                    Prm.ParameterName = DstColumnName
                    ' DateTime columns are typed explicitly so that the year check in the copy
                    ' loop can find them by DbType; "image" columns are sent as Binary.
                    If Column("DataType") Is GetType(Date) Then Prm.DbType = DbType.DateTime
                    If CStr(Column("DataTypeName")) = "image" Then Prm.DbType = DbType.Binary
                    DstCommand.Parameters.Add(Prm)

                    SrcColumnList.Add(SrcColumnName)
                    DstColumnList.Add(DstColumnName)

                Next

                Dim DstTransaction As IDbTransaction
                DstTransaction = Destination.BeginTransaction

                Try

                    Dim DelCommand As IDbCommand
                    DelCommand = Destination.CreateCommand

                    DelCommand.Connection = Destination
                    DelCommand.Transaction = DstTransaction
                    ' Every existing destination row is deleted first, inside the same
                    ' transaction, so the copy replaces the table rather than merging into it.
                    DelCommand.CommandText = String.Format("DELETE FROM {0}", DstTableName)
                    DelCommand.ExecuteNonQuery()

                    DstCommand.Connection = Destination
                    DstCommand.Transaction = DstTransaction
                    ' For columns Id and Name in table T, this builds "INSERT INTO T ( Id, Name )
                    ' VALUES ( @Id, @Name )".
                    DstCommand.CommandText = String.Format("INSERT INTO {0} ( {1} ) VALUES ( {2} )", DstTableName, String.Join(", ", SrcColumnList.ToArray), String.Join(", ", DstColumnList.ToArray))

                    Do While DataReader.Read

                        ' Copy values from source reader to destination parameters.
                        For Each Prm As IDbDataParameter In DstCommand.Parameters

                            ' See if we need to fix this value when copying.
                            Dim ColumnValue As Object
                            ' Each parameter's value is looked up in the current reader row by the
                            ' parameter's SourceColumn name.
                            ColumnValue = DataReader(Prm.SourceColumn)

                            Select Case Prm.DbType
                                Case DbType.DateTime
                                    If Not Convert.IsDBNull(ColumnValue) Then
                                        ' Dates before 1753, the earliest a SQL Server datetime
                                        ' can hold, are written as NULL. For example, 0001-01-01
                                        ' becomes DBNull while 1900-01-01 is copied as is.
                                        If Convert.ToDateTime(ColumnValue).Year < 1753 Then ColumnValue = DBNull.Value
                                    End If
                            End Select

                            Prm.Value = ColumnValue

                        Next

                        ' Try to insert the source row.
                        DstCommand.ExecuteNonQuery()

                    Loop

                    ' The commit runs only after every row has been inserted, and Result becomes
                    ' True only here.
                    DstTransaction.Commit()
                    Result = True

                Catch ex As Exception

                    AppLogger.LogMsg(LogLevel.Critical, "Exception in CopyTable: {0}", ex)

                    Try
                        ' The rollback is guarded separately because it can throw too; that error
                        ' is logged and Result stays False.
                        DstTransaction.Rollback()
                    Catch ex2 As Exception
                        AppLogger.LogMsg(LogLevel.Critical, "Exception in CopyTable: {0}", ex2)
                    End Try

                End Try

            Catch ex As Exception
                ' Catches failures that happen before the transaction starts, such as opening a
                ' connection, running the source query or building the parameters; Result stays
                ' False.
                AppLogger.LogMsg(LogLevel.Critical, "Exception in CopyTable: {0}", ex)
            Finally
                ' Both connections are closed on every path, including success, even if the caller
                ' passed them in already open.
                Destination.Close()
                Source.Close()
            End Try

            Return Result

        End Function

    End Module

End Namespace
