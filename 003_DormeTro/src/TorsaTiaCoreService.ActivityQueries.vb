' Runs the DeviceTypes maintenance statements and the ActivityLog queries, with the code held as
' shared methods of two record classes nested in TorsaTiaCoreService. Every shared method creates
' its own SqlConnection and gates its work on OpenConnection. It then builds a SQL string with the
' values inlined as literals and runs it through DA. The DeviceTypeRecord methods return True only
' when exactly one row is affected, and they log errors instead of raising them. Most
' ActivityRecord queries map each returned DataRow through the DataRow constructor, which also
' looks up the matching ToolRecord, and they log errors and then rethrow them wrapped. Several of
' these queries keep only the first row for each TagID.
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Westwind.Utilities

Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.Utilities
Imports RenleTro.RFID.Core
Imports RenleTro.RFID.Core.Strings
Imports RenleTro.Factories
Imports RenleTro.UserInteraction
Imports RenleTro.Serial
Imports RenleTro.RFID.Readers

Imports System.Linq


Imports System.Timers
Imports System.Reflection
Imports System.Data.SqlClient.SqlClientMetaDataCollectionNames
Imports System.Data.Odbc

Partial Public Class TorsaTiaCoreService

    Partial Public Class DeviceTypeRecord
        ''' <summary>
        ''' Renames a device type and sets its active flag in a single UPDATE. The row is found by
        ''' its old name. Example: old "A", new "B", Active True sets DeviceType to B and Active to
        ''' 1 where DeviceType is A. The result is True only when exactly one row changed, so a
        ''' missing old name gives False.
        ''' </summary>
        Public Shared Function UpdateDeviceType(pOldDevType As String, DevTypeRec As DeviceTypeRecord) As Boolean

            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""

                ' sqlConn is passed only to OpenConnection, and the statement itself runs through
                ' DA. This open therefore acts as a gate: if it fails, no SQL runs and the method
                ' falls through to Return False.
                If OpenConnection(sqlConn, strErr) = True Then
                    Try
                        ' The flag is stored as 1 for active and 0 for inactive.
                        Dim activeValue As Int16 = 0
                        If DevTypeRec.Active = True Then
                            activeValue = 1
                        End If

                        ' The placeholders are filled out of order. {0} is the old name, used in
                        ' the WHERE clause, {1} is the new name and {2} is the flag. The helper
                        ' output is placed directly into the SQL, so it must yield complete
                        ' literal text.
                        Dim strSQL As String = String.Format("Update DeviceTypes Set DeviceType = {1}, Active = {2} Where DeviceType = {0}", StringToInsertValue(pOldDevType, 20, False), _
                                StringToInsertValue(DevTypeRec.DeviceType, 20, False), _
                                IntegerToInsertValue(activeValue))

                        ' Execute the Query
                        Return (DA.ExecuteNonQuery(strSQL) = 1)

                    Catch ex As Exception
                        ' The exception is logged and not raised again. Control then reaches the
                        ' close below and the method returns False.
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                    End Try
                End If
                ' This close runs only on paths that did not return earlier. The Using block
                ' disposes the connection on every path, including a Return from inside the Try.
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return False
        End Function
        ''' <summary>
        ''' Adds one DeviceTypes row with the name and a 0 or 1 active flag. The result is True only
        ''' if the statement reports exactly one affected row.
        ''' </summary>
        Public Shared Function InsertDeviceType(pDevTypeRec As DeviceTypeRecord) As Boolean

            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try
                        Dim activeValue As Int32 = 0
                        If pDevTypeRec.Active = True Then
                            activeValue = 1
                        Else
                            activeValue = 0
                        End If

                        Dim strSQL As String = String.Format("INSERT INTO DeviceTypes ( DeviceType, Active ) VALUES ( {0}, {1} )", _
                                StringToInsertValue(pDevTypeRec.DeviceType, 20, False), _
                                IntegerToInsertValue(activeValue))

                        ' Execute the Query
                        Dim iRet As Int32 = DA.ExecuteNonQuery(strSQL)

                        ' An exception, such as one from a rejected insert, is caught below and
                        ' logged with its message only. The method then returns False.
                        Return (iRet = 1)
                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.InsertDeviceType: {0}", ex.Message)
                    End Try

                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using

            Return False

        End Function

        ''' <summary>
        ''' Deletes the DeviceTypes rows that match the given name. The result is True only when
        ''' exactly one row was removed, so no match gives False.
        ''' </summary>
        Public Shared Function DeleteDeviceType(ByVal pDeviceType As String) As Boolean

            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try

                        ' The parameter is overwritten with its literal form and then placed into
                        ' the format string. This call passes 50 and True, where the update and
                        ' the insert pass 20 and False.
                        pDeviceType = StringToInsertValue(pDeviceType, 50, True)

                        ' Build the Query
                        Dim iRet As Int32
                        Dim strSQL As String = String.Format("DELETE FROM DeviceTypes WHERE DeviceType = {0}", pDeviceType)

                        ' Execute the Query
                        iRet = DA.ExecuteNonQuery(strSQL)
                        Return (iRet = 1)
                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.DeleteDeviceType: {0}", ex.Message)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return False

        End Function
    End Class

    Partial Public Class ActivityRecord
        Public EntryID As Int32
        Public CartId, Zone As String
        Public ActionCode As Char 'C = close, O = Open, E = Exception
        Public EmployeeIdOut, EmployeeIdIn, LastName, FirstName As String
        Public PCWO As String
        Public Timestamp As DateTime
        Public TagID, ToolId As String
        Public Remarks As String
        ''' <summary>
        ''' The queries below treat Disposition 1 as the listed state. The check-out lookup also
        ''' accepts 3.
        ''' </summary>
        Public Disposition As Int32
        Public CheckOutScanPerformed, CheckInScanPerformed As Boolean
        Public Quantity As Int32
        Public ToolRec As ToolRecord = Nothing
        ''' <summary>
        ''' When the column is null, the DataRow constructor sets these dates to 1/1/1900.
        ''' </summary>
        Public DateIN, DateOut As Date
        Public CheckOutScanPassed As Boolean
        Public CheckInScanPassed As Boolean
        ''' <summary>
        ''' This is a single DataSet shared by all the query methods. Each query replaces what the
        ''' previous call left here, and the rows are copied into records before the method returns.
        ''' </summary>
        Private Shared oDS As DataSet

        Public Sub New()

        End Sub
        ''' <summary>
        ''' With the default "TID", the argument is taken as a tag ID. Any other pParmType makes it
        ''' a tool ID. Only one of TagID and ToolId is set, and ToolRec comes from the matching
        ''' lookup. A failure is shown in a message box, not logged.
        ''' </summary>
        Public Sub New(ByVal TID As String, Optional pParmType As String = "TID")
            Try
                If pParmType = "TID" Then
                    TagID = TID
                    ToolRec = ToolRecord.LookUpToolByTagID(TID)
                Else
                    ToolId = TID
                    ToolRec = ToolRecord.LookupToolByToolID(TID)
                End If
            Catch ex As Exception
                MsgBox("Error creating new FME Activity record:  " + SystemManager.getFullErrorMessage(ex))
            End Try
        End Sub
        ''' <summary>
        ''' Wraps a tool record that is already loaded. No IDs or activity fields are set.
        ''' </summary>
        Public Sub New(ToolRec As ToolRecord)
            Me.ToolRec = ToolRec
        End Sub

        ''' <summary>
        ''' Fills the fields in the order written from an ActivityLog row, then loads the tool by
        ''' ToolID. If any step throws, the exception is logged and that field and every later one
        ''' keep their defaults, ToolRec included. Columns read without a null check go through
        ''' ToString, and a DBNull there becomes an empty string.
        ''' </summary>
        Public Sub New(oDR As DataRow)
            Try
                ' The string is converted implicitly to Int32. Disposition, Timestamp and the two
                ' dates below are converted from strings to their field types in the same way.
                EntryID = oDR.Item("EntryID").ToString

                CartId = oDR.Item("CartID").ToString
                Zone = oDR.Item("Zone").ToString

                ' Converting the string to Char keeps only its first character.
                ActionCode = oDR.Item("ActionCode").ToString
                If Not IsDBNull(oDR.Item("FirstName")) Then
                    FirstName = oDR.Item("FirstName").ToString
                Else
                    ' A missing first name becomes "UnKnown" and a missing last name becomes
                    ' "Unknown", with different capitals.
                    FirstName = "UnKnown"
                End If
                If Not IsDBNull(oDR.Item("LastName")) Then
                    LastName = oDR.Item("LastName").ToString
                Else
                    LastName = "Unknown"
                End If

                PCWO = oDR.Item("PCWO").ToString

                Timestamp = oDR.Item("TimeStamp").ToString

                ToolId = oDR.Item("ToolID").ToString
                TagID = oDR.Item("TagID").ToString

                If Not IsDBNull(oDR.Item("Remarks")) Then
                    Remarks = oDR.Item("Remarks").ToString
                Else
                    Remarks = ""
                End If

                ' The four scan flags go through SystemManager.anythingToBoolean rather than a
                ' direct cast.
                CheckOutScanPerformed = SystemManager.anythingToBoolean(oDR.Item("CheckOutScanPerformed"))
                CheckInScanPerformed = SystemManager.anythingToBoolean(oDR.Item("CheckInScanPerformed"))

                CheckOutScanPassed = SystemManager.anythingToBoolean(oDR.Item("CheckOutScanPassed"))
                CheckInScanPassed = SystemManager.anythingToBoolean(oDR.Item("CheckInScanPassed"))


                If Not IsDBNull(oDR.Item("Quantity")) Then
                    Quantity = oDR.Item("Quantity")
                Else
                    Quantity = 0
                End If

                Disposition = oDR.Item("Disposition").ToString
                If Not IsDBNull(oDR.Item("DateIN")) Then
                    DateIN = oDR.Item("DateIN").ToString
                Else
                    ' A null date is replaced by the fixed value 1/1/1900 rather than left at the
                    ' zero date.
                    DateIN = #1/1/1900#
                End If
                If Not IsDBNull(oDR.Item("DateOUT")) Then
                    DateOut = oDR.Item("DateOUT").ToString
                Else
                    DateOut = #1/1/1900#
                End If

                If Not IsDBNull(oDR.Item("EmployeeIDOut")) Then
                    EmployeeIdOut = oDR.Item("EmployeeIDOut").ToString
                Else
                    EmployeeIdOut = ""
                End If
                If Not IsDBNull(oDR.Item("EmployeeIDIn")) Then
                    EmployeeIdIn = oDR.Item("EmployeeIDIn").ToString
                Else
                    EmployeeIdIn = ""
                End If


                ' Each constructed record makes one further tool lookup, so a query that returns n
                ' rows makes n lookups.
                ToolRec = ToolRecord.LookupToolByToolID(ToolId)


            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Warning, SystemManager.getFullErrorMessage(ex))
            End Try
        End Sub

        ''' <summary>
        ''' Fills PCWOlist with the distinct PCWO values of the Disposition 1 rows in a zone,
        ''' sorted. The return value reports success, not whether any values were found.
        ''' </summary>
        Public Shared Function GetPCWOs(ByVal pArea As String, ByRef PCWOlist As List(Of String)) As Boolean

            Dim strSQL As String = ""
            ' The list is replaced before the connection is tried. On every failure path the
            ' caller therefore gets an empty list, not its old contents.
            PCWOlist = New List(Of String)
            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try
                        ' A Nothing area becomes an empty string, and single quotes are doubled.
                        ' For example, O'Brien becomes O''Brien inside the quoted literal.
                        strSQL = "SELECT DISTINCT PCWO from ActivityLog where Disposition = 1 and Zone = '" & If(pArea, "").Replace("'", "''") & "' " & " ORDER BY PCWO"
                        oDS = DA.ExecuteQuery(strSQL)
                        If oDS.Tables(0).Rows.Count > 0 Then
                            For Each drow As DataRow In oDS.Tables(0).Rows
                                PCWOlist.Add(drow("PCWO"))
                            Next
                        End If
                        ' Returns True even when no rows match. False means the connection did not
                        ' open or the query threw.
                        Return True
                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.GetPCWOs: {0}", ex.Message)
                        Return False
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Returns the ActionCode 'E' rows whose TimeStamp lies between the configured report
        ''' dates. The list is not deduplicated.
        ''' </summary>
        Public Shared Function GetExceptions() As List(Of ActivityRecord)
            Dim list As New List(Of ActivityRecord)
            Dim sql As String = ""
            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try
                        ' Both bounds are inclusive and keep their time of day.
                        sql = "Select * from ActivityLog Where ActionCode = 'E' and TimeStamp >= " & DateToInsertValue(App.Configuration.ReportDateFrom) & " " & _
                        "AND TimeStamp <= " & DateToInsertValue(App.Configuration.ReportDateTo)
                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)

                        For Each drow As DataRow In oDS.Tables(0).Rows
                            list.Add(New ActivityRecord(drow))
                        Next
                        Return list

                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        ' The caller gets a new exception whose message names this method, with
                        ' the original as its inner exception. The Nothing at the end is returned
                        ' only when the connection did not open, so Nothing and an empty list mean
                        ' different things.
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return Nothing
        End Function
        ''' <summary>
        ''' Lists the Disposition 1 rows for a PCWO and zone with DateOut after BeginDate, one
        ''' record per TagID.
        ''' </summary>
        Public Shared Function GetActivityInZone(pPCWO As String, Zone As String, BeginDate As String) As List(Of ActivityRecord)
            Dim list As New List(Of ActivityRecord)
            Dim sql As String = ""
            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try
                        ' A Nothing pPCWO or Zone throws here. The exception is caught, logged and
                        ' raised again in wrapped form.
                        If pPCWO.Contains("'") = True Then
                            pPCWO = pPCWO.Replace("'", "''")
                        End If
                        If Zone.Contains("'") = True Then
                            Zone = Zone.Replace("'", "''")
                        End If
                        ' The PCWO is trimmed after its quotes are doubled, but the zone is not
                        ' trimmed. BeginDate is sent as a quoted text literal compared with
                        ' DateOut, so the server converts it. The comparison is strict, so a
                        ' DateOut equal to BeginDate is excluded.
                        sql = "Select * from ActivityLog Where PCWO = '" & pPCWO.Trim & "' AND Zone = '" & Zone & "' AND Disposition = 1 AND DateOut > '" & If(BeginDate, "").Replace("'", "''") & "'"
                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)
                        Dim found As Boolean = False
                        ' Each row scans the list built so far for its TagID. Example: rows tagged
                        ' A, B, A give two records, A from the first row and B. With no ORDER BY,
                        ' the row kept for a repeated tag follows the order the server returns.
                        For Each drow As DataRow In oDS.Tables(0).Rows
                            found = False
                            For Each record In list
                                If record.TagID = drow.Item("TagID").ToString Then
                                    found = True
                                    Exit For
                                End If
                            Next
                            If found = False Then
                                list.Add(New ActivityRecord(drow))
                            End If

                        Next
                        Return list

                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().{0}", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns every row in the zone whose DateIn lies in a window, with no Disposition filter
        ''' and no deduplication.
        ''' </summary>
        Public Shared Function GetHistory(Zone As String, BeginDate As String) As List(Of ActivityRecord)
            Dim list As New List(Of ActivityRecord)
            Dim sql As String = ""
            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try

                        If Zone.Contains("'") = True Then
                            Zone = Zone.Replace("'", "''")
                        End If

                        ' The lower bound is the caller's BeginDate text as a literal. The upper
                        ' bound is the configured ReportDateTo, formatted by DateToInsertValue.
                        ' Both bounds are inclusive.
                        sql = "Select * from ActivityLog Where Zone = '" & Zone & "' AND DateIn >= '" & If(BeginDate, "").Replace("'", "''") & "' AND DateIn <= " & DateToInsertValue(App.Configuration.ReportDateTo)
                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)

                        For Each drow As DataRow In oDS.Tables(0).Rows
                            list.Add(New ActivityRecord(drow))
                        Next
                        Return list

                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return Nothing
        End Function


        ''' <summary>
        ''' Returns all Disposition 1 rows for a zone inside the report window, sorted by PCWO.
        ''' Unlike GetActivityAllWorkGroups, a tag may appear more than once.
        ''' </summary>
        Public Shared Function GetActivityReportAllWorkGroups(Zone As String) As List(Of ActivityRecord)
            Dim list As New List(Of ActivityRecord)
            Dim sql As String = ""
            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try

                        If Zone.Contains("'") = True Then
                            Zone = Zone.Replace("'", "''")
                        End If

                        ' The lower bound is ReportDateFrom at midnight. ReportDateTo keeps its
                        ' time, as in the other report queries.
                        sql = "Select * from ActivityLog Where Zone = '" & Zone & "' AND Disposition = 1 AND DateIn >= " & DateToInsertValue(App.Configuration.ReportDateFrom.Date) & " AND DateIn <= " & DateToInsertValue(App.Configuration.ReportDateTo) & " ORDER BY PCWO"


                        ' The full SQL text is written to the debug log under a different method
                        ' name.
                        AppLogger.LogMsg(LogLevel.Debug, "GetFMEActivityAllWorkGroups SQL Query = " & sql)

                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)

                        For Each drow As DataRow In oDS.Tables(0).Rows
                            list.Add(New ActivityRecord(drow))
                        Next
                        Return list

                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return Nothing
        End Function

        ''' <summary>
        ''' Lists the activity rows whose CartID equals pLocation, one record per TagID, optionally
        ''' filtered by disposition.
        ''' </summary>
        Public Shared Function GetActivityByLocation(pLocation As String, pDisposition As Integer) As List(Of ActivityRecord)
            Dim list As New List(Of ActivityRecord)
            Dim sql As String = ""
            Dim strDisp As String = ""
            Dim orderByLine As String = " ORDER BY Zone"

            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try

                        ' Only 0 and 1 add a filter. Example: pDisposition 1 adds "AND Disposition
                        ' = 1", while -1 or 2 add nothing, so rows of every disposition are
                        ' returned.
                        If pDisposition >= 0 And pDisposition <= 1 Then
                            strDisp = " AND Disposition = " & pDisposition.ToString
                        Else
                            strDisp = ""
                        End If

                        ' The location is matched against CartID, not Zone. The rows are sorted by
                        ' Zone, so the dedup below keeps the first row for each tag in zone order.
                        sql = "Select * from ActivityLog Where CartID = '" & If(pLocation, "").Replace("'", "''") & "' " & strDisp & orderByLine

                        AppLogger.LogMsg(LogLevel.Debug, "GetFMEActivityAllWorkGroups SQL Query = " & sql)

                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)
                        Dim found As Boolean = False
                        For Each drow As DataRow In oDS.Tables(0).Rows
                            found = False
                            For Each record In list
                                If record.TagID = drow.Item("TagID").ToString Then
                                    found = True
                                    Exit For
                                End If
                            Next
                            If found = False Then
                                list.Add(New ActivityRecord(drow))
                            End If
                        Next
                        Return list

                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the Disposition 1 rows for a zone with no date window, one record per TagID.
        ''' </summary>
        Public Shared Function GetActivityAllWorkGroups(Zone As String) As List(Of ActivityRecord)
            Dim list As New List(Of ActivityRecord)
            Dim sql As String = ""
            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try

                        If Zone.Contains("'") = True Then
                            Zone = Zone.Replace("'", "''")
                        End If

                        sql = "Select * from ActivityLog Where Zone = '" & Zone & "' AND Disposition = 1 " & " ORDER BY PCWO"

                        AppLogger.LogMsg(LogLevel.Debug, "GetFMEActivityAllWorkGroups SQL Query = " & sql)

                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)
                        Dim found As Boolean = False
                        ' The rows arrive sorted by PCWO, so for a repeated tag the record kept
                        ' comes from the first PCWO it appears under.
                        For Each drow As DataRow In oDS.Tables(0).Rows
                            found = False
                            For Each record In list
                                If record.TagID = drow.Item("TagID").ToString Then
                                    found = True
                                    Exit For
                                End If
                            Next
                            If found = False Then
                                list.Add(New ActivityRecord(drow))
                            End If
                        Next
                        Return list

                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return Nothing
        End Function

        ''' <summary>
        ''' Finds the open record for one tag in one zone. That is an ActionCode 'O' row with
        ''' Disposition 1 or 3, matched on Zone and TagID.
        ''' </summary>
        Public Shared Function GetChkOutActivityRecordByTID(pTID As String, pLocation As String) As ActivityRecord

            Dim recToReturn As ActivityRecord = Nothing
            Dim strSQL As String = ""

            Using sqlConn As New SqlConnection(GetDBSqlConnectionString)
                Dim strErr As String = ""
                If OpenConnection(sqlConn, strErr) = True Then
                    Try
                        strSQL = "Select * from ActivityLog Where ActionCode = 'O' and (Disposition = 1 or Disposition = 3) and Zone = '" & If(pLocation, "").Replace("'", "''") & "' and "
                        strSQL = strSQL & "TagID = '" & If(pTID, "").Replace("'", "''") & "'"
                        AppLogger.LogMsg(LogLevel.Debug, "GetChkOutActivityRecordByTID SQL Query = " & strSQL)

                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(strSQL)

                        ' One row gives a record and no row gives Nothing. More than one row logs
                        ' an error and also gives Nothing, so the caller cannot tell that case
                        ' from no match.
                        If oDS.Tables(0).Rows.Count = 1 Then
                            recToReturn = New ActivityRecord(oDS.Tables(0).Rows(0))
                        ElseIf oDS.Tables(0).Rows.Count = 0 Then
                            recToReturn = Nothing
                        Else
                            AppLogger.LogMsg(LogLevel.Error, "GetChkOutActivityRecordByTID-Multiple Checked Out Activity Records for Same TID: " & pTID)
                        End If


                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            ' Nothing also comes back when the connection did not open. Query errors are raised
            ' again, as in the other queries.
            Return recToReturn
        End Function
    End Class

End Class
