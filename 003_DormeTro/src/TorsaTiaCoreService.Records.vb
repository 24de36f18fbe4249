' Employee and tool records read and write rows in the Employees, Tools, ToolStatus and TagAssoc
' tables. Each employee method opens a connection, builds its SQL by string formatting, runs it
' through DA and reports success only when exactly one row is affected; exceptions are logged and
' yield False. The ToolRecord constructor that takes an id loads the Tools row first, then the
' ToolStatus and TagAssoc rows, handing each to SetToolValues in that order. Items and ToString
' flatten chosen tool fields into strings for display.
Imports RenleTro.Logger
Imports RenleTro.Logger.AppLogger

Partial Public Class TorsaTiaCoreService

#Region "Types"

#Region "Records"

    Partial Public Class EmployeeRecord

        Public Enum EmployeeBadgeType
            RFID
            BARCODE
        End Enum


        ''' <summary>
        ''' Finds the row by EmployeeId and rewrites names and both flags; True only when exactly
        ''' one row changed, so an unknown id (zero rows) or a duplicated id returns False.
        ''' </summary>
        Public Shared Function UpdateEmployee(EmployeeRec As EmployeeRecord) As Boolean

            Using DB As New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
                If OpenConnection(DB, "") Then
                    Try

                        Dim sqlQuery As String
                        Dim i As Short = 0
                        Dim IsA As Short = 0

                        ' Administrator is stored as EmployeeSecurity 1, otherwise 0; IsActive
                        ' maps to Active the same way.
                        If EmployeeRec.Administrator Then
                            i = 1
                        End If

                        If EmployeeRec.IsActive Then
                            IsA = 1
                        End If

                        ' Placeholder {0} is the id and feeds only the WHERE clause, while {1} to
                        ' {4} fill SET, so the argument list must keep this order.
                        sqlQuery = String.Format("UPDATE Employees SET LastName = {1}, FirstName = {2}, EmployeeSecurity = {3}, Active = {4} WHERE EmployeeId = {0}",
                                                    StringToInsertValue(EmployeeRec.EmployeeId, 20, False),
                                                    StringToInsertValue(EmployeeRec.LastName, 50, False),
                                                    StringToInsertValue(EmployeeRec.FirstName, 50, False),
                                                    IntegerToInsertValue(i),
                                                    IntegerToInsertValue(IsA))

                        Return (DA.ExecuteNonQuery(sqlQuery) = 1)
                    Catch ex As Exception
                        ' After logging, control falls through to the close check and the final
                        ' Return False.
                        LogMsgUncond(LogLevel.FATAL, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                    End Try
                End If
                ' Closes only an open connection; if OpenConnection failed, nothing ran and the
                ' method returns False.
                If DB.State = System.Data.ConnectionState.Open Then DB.Close()

            End Using
            Return False
        End Function

        ''' <summary>
        ''' Looks up the row by last and first name and sets its EmployeeId; if two employees share
        ''' both names, two rows change and the result is still False.
        ''' </summary>
        Public Shared Function UpdateEmployeeByName(EmployeeRec As EmployeeRecord) As Boolean

            Using DB As New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
                If OpenConnection(DB, "") Then
                    Try
                        Dim sqlQuery As String

                        sqlQuery = String.Format("UPDATE Employees SET EmployeeId = {0} WHERE LastName = {1} and FirstName = {2}",
                                                    StringToInsertValue(EmployeeRec.EmployeeId, 20, False),
                                                    StringToInsertValue(EmployeeRec.LastName, 50, False),
                                                    StringToInsertValue(EmployeeRec.FirstName, 50, False))

                        Return (DA.ExecuteNonQuery(sqlQuery) = 1)
                    Catch ex As Exception
                        LogMsgUncond(LogLevel.FATAL, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                    End Try
                End If
                If DB.State = System.Data.ConnectionState.Open Then DB.Close()

            End Using
            Return False
        End Function

        ''' <summary>
        ''' Returns True only when exactly one row was deleted, so an absent id gives False.
        ''' </summary>
        Public Shared Function DeleteEmployeeById(EmployeeeId As String) As Boolean

            Using DB As New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
                If OpenConnection(DB, "") Then
                    Try
                        Dim sqlQuery As String

                        ' A Nothing id becomes an empty string, and each single quote is doubled
                        ' so the value stays inside the literal, e.g. O'Neil becomes 'O''Neil'.
                        sqlQuery = String.Format("DELETE FROM Employees WHERE EmployeeId = '{0}'", If(EmployeeeId, "").Replace("'", "''"))

                        Return (DA.ExecuteNonQuery(sqlQuery) = 1)
                    Catch ex As Exception
                        LogMsgUncond(LogLevel.FATAL, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                    End Try
                End If
                If DB.State = System.Data.ConnectionState.Open Then DB.Close()

            End Using
            Return False
        End Function

    End Class

#End Region

    Partial Public Class ToolRecord

        Private Shared oDS As DataSet = Nothing

        'Tools Table
        Public ToolId As String = ""
        Public Description As String = ""
        Public SerialNumber As String = ""
        Public CatID As String = ""
        Public MFRName As String = ""
        Public MFRPart As String = ""
        Public Model As String = ""
        Public Cost As Decimal = 0
        ''' <summary>
        ''' Every date field starts at 1/1/1900, which is what remains when no row supplies a value.
        ''' </summary>
        Public InServiceDate As Date = #1/1/1900#
        Public OutServiceDate As Date = #1/1/1900#
        Public Capacity As String = ""
        Public Category As String = ""
        Public Bin As String = ""
        Public DedicatedUse As Boolean = False
        Public DedicatedUseDesc As String = ""
        Public RecordLastUpdated As Date = #1/1/1900#
        Public ToolRemoved As Boolean = False
        Public BaseLocation As String = ""
        Public VScanOnChkOut As Boolean = False
        Public VScanOnChkIn As Boolean = False
        Public Consumable As Boolean = False
        Public LastMaintDate As Date = #1/1/1900#
        Public MaintDueDate As Date = #1/1/1900#
        Public MaintInterval As Integer = 0
        Public MaintIntervalUnit As String = ""
        Public MaintLocation As String = ""
        Public Disposition As ToolDispositionEnum = ToolDispositionEnum.Unknown
        Public Notes As String = ""


        'TagAssoc Table
        Public TagID As String = ""

        'ToolStatus Table
        Public ToolStatusTimeStamp As Date = #1/1/1900#
        ''' <summary>
        ''' These fields are filled from the ToolStatus row when one exists.
        ''' </summary>
        Public EmployeeID As String = ""
        Public Tool_Status As ToolStatus = ToolStatus.UnKnown
        Public CurrentZone As String = ""
        Public CurrentWorkGroup As String = ""
        Public CurrentWorkOrder As String = ""
        Public ExpectedReturnDate As Date = #1/1/1900#


        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal ToolId As String, ByVal Description As String)
            MyBase.New()
            Me.ToolId = ToolId
            Me.Description = Description
        End Sub
        ''' <summary>
        ''' Builds a record from a row the caller already fetched, without a database call.
        ''' </summary>
        Public Sub New(ByVal oDR As DataRow)
            MyBase.New()
            SetToolValues(oDR)
        End Sub
        ''' <summary>
        ''' Loads the tool by id; on any failure the fields keep their defaults and no exception
        ''' reaches the caller.
        ''' </summary>
        Public Sub New(ByVal pToolID As String)
            MyBase.New()

            Dim oDS As DataSet = Nothing

            Using DB As New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
                If OpenConnection(DB, "") Then
                    Try
                        Try
                            ' Quotes in the id are doubled as in DeleteEmployeeById; a Nothing id
                            ' is treated as empty.
                            Dim sSqlStmt As String = "Select * from Tools where ToolID = '" & If(pToolID, "").Replace("'", "''") & "'"
                            oDS = DA.ExecuteQuery(sSqlStmt)

                            ' Status and tag rows are fetched only when a Tools row exists;
                            ' otherwise only ToolId is set and every other field keeps its
                            ' default.
                            If oDS IsNot Nothing AndAlso oDS.Tables(0) IsNot Nothing AndAlso oDS.Tables(0).Rows.Count > 0 Then
                                SetToolValues(oDS.Tables(0).Rows(0))
                                ' Called after the Tools row is applied, so the ToolStatus and
                                ' TagAssoc rows are handed to SetToolValues after it, in this
                                ' order.
                                GetToolStatusRow(pToolID)
                                GetTagAssocRow(pToolID)
                            Else
                                ToolId = pToolID
                            End If

                        Catch Ex As Exception
                            ' Inner errors are logged; the outer empty Catch discards anything
                            ' thrown outside it.
                            LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.LookupToolByUTC: {0}", Ex.Message)
                        Finally
                            If oDS IsNot Nothing Then
                                oDS = Nothing
                            End If
                        End Try
                    Catch
                    End Try
                End If
                If DB.State = System.Data.ConnectionState.Open Then DB.Close()
            End Using
        End Sub

        ''' <summary>
        ''' Returns 14 strings; some pairs are joined with no separator, so CatID "A1" and MFRName
        ''' "Acme" give "A1Acme", and two default dates give "1/1/19001/1/1900" under a US
        ''' short-date culture. Booleans become "True" or "False".
        ''' </summary>
        Public ReadOnly Property Items() As String()
            Get
                Return {ToolId, Description, SerialNumber, CatID & MFRName, MFRPart, LastMaintDate.ToShortDateString().ToString() & MaintDueDate.ToShortDateString(), InServiceDate.ToShortDateString() & OutServiceDate.ToShortDateString(), Capacity, Category & DedicatedUseDesc, BaseLocation, VScanOnChkOut, VScanOnChkIn, Consumable, DedicatedUse}
            End Get
        End Property
        Overrides Function ToString() As String
            ' Doubled braces are literal braces, so a tool T1 "Drill" yields "{ T1, Drill, ... }".
            Return String.Format("{{ {0} }}", String.Join(", ", Items))
        End Function

        ''' <summary>
        ''' Applies the first ToolStatus row for the id; errors are logged, not thrown, so the
        ''' constructor goes on to the TagAssoc lookup.
        ''' </summary>
        Private Sub GetToolStatusRow(pToolID As String)

            Dim oDS As DataSet = Nothing

            Try
                Dim sSqlStmt As String = "Select * from ToolStatus where ToolID = '" & If(pToolID, "").Replace("'", "''") & "'"
                oDS = DA.ExecuteQuery(sSqlStmt)

                If oDS IsNot Nothing AndAlso oDS.Tables(0) IsNot Nothing AndAlso oDS.Tables(0).Rows.Count > 0 Then
                    SetToolValues(oDS.Tables(0).Rows(0))
                End If
            Catch Ex As Exception
                LogMsg(LogLevel.ERR, "Globals: Exception in ToolRecord.GetToolStatusRow: {0}", Ex.ToString)
            Finally
                If oDS IsNot Nothing Then
                    oDS = Nothing
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Reads the tag association for the tool, matching AssetID to the id and AssetType to 'T'.
        ''' </summary>
        Private Sub GetTagAssocRow(pToolID As String)

            Dim oDS As DataSet = Nothing

            Try
                Dim sSqlStmt As String = "Select * from TagAssoc where AssetType = 'T' and AssetID = '" & If(pToolID, "").Replace("'", "''") & "'"
                oDS = DA.ExecuteQuery(sSqlStmt)

                ' Only the first matching row is applied even when several tags exist.
                If oDS IsNot Nothing AndAlso oDS.Tables(0) IsNot Nothing AndAlso oDS.Tables(0).Rows.Count > 0 Then
                    SetToolValues(oDS.Tables(0).Rows(0))
                End If
            Catch Ex As Exception
                LogMsg(LogLevel.ERR, "Globals: Exception in ToolRecord.GetToolStatusRow: {0}", Ex.ToString)
            Finally
                If oDS IsNot Nothing Then
                    oDS = Nothing
                End If
            End Try
        End Sub

    End Class

#End Region

End Class
