' Reads and writes rows of the ActivityLog table for tool check-out, check-in and consumption, as
' shared functions on the nested ActivityRecord class. Each function opens its own SqlConnection
' through OpenConnection, builds a SQL string with single quotes doubled or values formatted by
' the InsertValue helpers, and runs it through DA. The opened connection only decides whether the
' SQL runs: when OpenConnection fails, nothing is executed and the function falls through to its
' default return. Query results land in oDS, which is declared outside these methods, so each
' query overwrites the previous result. Six of the eight functions log and rethrow a wrapped
' exception; InsertActivityRecord and UpdateRecordDisposition log it and return False.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports RenleTro.Logger

Partial Public Class TorsaTiaCoreService

    Partial Public Class ActivityRecord
        ' -----------------------------------------------------------------------------
        ' A   0       Form Factory Hotel Barcode
        ' I   0       Form Factory Hotel Sledge TagID
        ' O   1       Form Factory out of IT area
        ' O   2       Cnc/Router out of IT area
        ' O   3       fargo out of IT area
        ' I   1       cnc/router into IT Area
        ' I   2       fargo into IT area
        ' P   1       request for approval to scrap
        ' S   1       scrap tool
        ' S   2       approve a scrap request
        ' S   3       deny a scrap request

        Public Shared Function GetChkOutActivityRecordByDeviceID(pDevID As String, pLocation As String) As TorsaTiaCoreService.ActivityRecord
            ' Stays Nothing unless exactly one matching row is found, so callers get Nothing for
            ' no match, for duplicates and when the connection cannot be opened.
            Dim record As TorsaTiaCoreService.ActivityRecord = Nothing
            Dim sql As String = ""
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        ' Matches only check-out rows (ActionCode 'O') still in Disposition 1 or 3
                        ' for this zone and tool. Quotes are doubled so that a device ID such as
                        ' AB'1 is sent as 'AB''1' and stays inside the literal.
                        sql = "Select * from ActivityLog Where ActionCode = 'O' and (Disposition = 1 or Disposition = 3) and Zone = '" & Replace(pLocation, "'", "''") & "' and "
                        sql = sql & "ToolID = '" & Replace(pDevID, "'", "''") & "'"
                        AppLogger.LogMsg(LogLevel.Debug, "GetChkOutActivityRecordByTID SQL Query = " & sql)
                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)
                        ' Exactly one row is the expected state for a checked-out tool in a zone;
                        ' the row is turned into a record through the DataRow constructor.
                        If oDS.Tables(0).Rows.Count = 1 Then
                            record = New TorsaTiaCoreService.ActivityRecord(oDS.Tables(0).Rows(0))
                        ElseIf oDS.Tables(0).Rows.Count = 0 Then
                            record = Nothing
                        Else
                            ' With two or more matches, no record is chosen: the condition is
                            ' logged as critical and Nothing is returned, the same as for no
                            ' match.
                            AppLogger.LogMsg(LogLevel.Critical, "GetChkOutActivityRecordByTID-Multiple Checked Out Activity Records for Same TID: " & pDevID)
                        End If
                    Catch ex As Exception
                        ' The stack frame name written to the log is this method's own name, so
                        ' the log entry and the wrapped exception both identify where the query
                        ' failed.
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                ' Reached only when OpenConnection failed or nothing returned early; Using would
                ' dispose the connection anyway.
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            Return record
        End Function

        ''' <summary>
        ''' Answers whether any ActivityLog row for the tool is in Disposition 1 or 3, whatever its
        ''' zone or action code.
        ''' </summary>
        Public Shared Function IsToolCheckedOutOfITArea(ToolID As String) As Boolean
            Dim sql As String = ""
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        ' Unlike the check-out lookup, neither zone nor ActionCode filters this
                        ' query, so a tool out in any zone counts.
                        sql = "Select * From ActivityLog Where ToolID = '" & Replace(ToolID, "'", "''") & "' AND (Disposition = 1 or Disposition = 3)"
                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)
                        ' Any count above zero counts: one open row or several both give True.
                        ' Returning from inside Using still disposes the connection.
                        If oDS.Tables(0).Rows.Count > 0 Then
                            Return True
                        End If
                        Return False
                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error querying if tool is checked into fme zone.  tool: " & ToolID, SystemManager.getFullErrorMessage(ex))
                        ' A query error is logged and then rethrown, wrapped with the original
                        ' exception as the inner one.
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            ' Reached only when the connection could not be opened, so a database outage reads as
            ' not checked out.
            Return False
        End Function

        ''' <summary>
        ''' Returns every Disposition 3 row in the zone whose TimeStamp lies within the configured
        ''' report range; ReportDateFrom and ReportDateTo are both inclusive.
        ''' </summary>
        Public Shared Function GetConsumedItemsForZone(Zone As String) As List(Of TorsaTiaCoreService.ActivityRecord)
            Dim records As New List(Of TorsaTiaCoreService.ActivityRecord)
            Dim sql As String = ""
            ' Escaping happens before the connection is opened. A Nothing zone fails here with an
            ' exception that is neither logged nor wrapped.
            If Zone.Contains("'") Then
                Zone = Zone.Replace("'", "''")
            End If
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        ' The report dates are turned into text with CStr, so their format follows
                        ' the current culture and must be one the database can parse.
                        sql = "Select * from ActivityLog Where Disposition = '3' And Zone = '" & Zone & "' AND TimeStamp >= '" & CStr(App.Configuration.ReportDateFrom) & "' AND timestamp <= '" & CStr(App.Configuration.ReportDateTo) & "'"
                        oDS = TorsaTiaCoreService.DA.ExecuteQuery(sql)
                        For Each row As DataRow In oDS.Tables(0).Rows
                            records.Add(New TorsaTiaCoreService.ActivityRecord(row))
                        Next
                        ' An empty list is returned when the range holds no matching rows; Nothing
                        ' is returned only when the connection cannot be opened.
                        Return records
                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            Return Nothing
        End Function

        ''' <summary>
        ''' Writes one new row from the record and reports True only when exactly one row was
        ''' inserted. Errors are logged and reported as False rather than thrown.
        ''' </summary>
        Public Shared Function InsertActivityRecord(FME_AR As TorsaTiaCoreService.ActivityRecord) As Boolean
            Dim sql As String = ""
            ' These hold the SQL bit literals "1" and "0" built from the record's four scan flags.
            Dim outScanPerformed, inScanPerformed, outScanPassed, inScanPassed As String
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        ' Each Boolean becomes an unquoted 1 or 0 in the VALUES list, for example
                        ' CheckOutScanPerformed True gives 1.
                        If FME_AR.CheckOutScanPerformed Then
                            outScanPerformed = "1"
                        Else
                            outScanPerformed = "0"
                        End If
                        If FME_AR.CheckInScanPerformed Then
                            inScanPerformed = "1"
                        Else
                            inScanPerformed = "0"
                        End If
                        If FME_AR.CheckOutScanPassed Then
                            outScanPassed = "1"
                        Else
                            outScanPassed = "0"
                        End If
                        If FME_AR.CheckInScanPassed Then
                            inScanPassed = "1"
                        Else
                            inScanPassed = "0"
                        End If
                        ' TimeStamp is always the current local time rather than a value from the
                        ' record. DateIN and DateOut are quoted CStr text, so an unset date is
                        ' sent in whatever text CStr gives for it. Columns and values must stay in
                        ' the same order when either list is edited.
                        sql = "Insert Into ActivityLog (ActionCode, CartID, Zone,  FirstName, LastName, PCWO, TimeStamp, ToolID, TagID, Remarks, Disposition, CheckOutScanPerformed, CheckInScanPerformed, Quantity, DateIN, DateOut, EmployeeIDOut, EmployeeIDIn, CheckOutScanPassed, CheckInScanPassed) Values (" &
                            TorsaTiaCoreService.CharToInsertValue(FME_AR.ActionCode, True) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.CartId, 20, False) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.Zone, 20, False) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.FirstName, 50, True) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.LastName, 50, True) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.PCWO, 20, True) & ", '" &
                            CStr(Now) & "', " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.ToolId, 50, True) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.TagID, 128, True) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.Remarks, 250, True) & ", " &
                            CStr(FME_AR.Disposition) & ", " &
                            outScanPerformed & ", " &
                            inScanPerformed & ", " &
                            CStr(FME_AR.Quantity) & ", '" &
                            CStr(FME_AR.DateIN) & "', '" &
                            CStr(FME_AR.DateOut) & "', " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.EmployeeIdOut, 20, True) & ", " &
                            TorsaTiaCoreService.StringToInsertValue(FME_AR.EmployeeIdIn, 20, True) & ", " &
                            outScanPassed & ", " &
                            inScanPassed & " ) "
                        ' ExecuteNonQuery returns the affected row count; only a count of 1 means
                        ' success.
                        Return TorsaTiaCoreService.DA.ExecuteNonQuery(sql) = 1
                    Catch ex As Exception
                        ' The full error message is passed as a separate argument to a
                        ' format-style string, so the "{0}" placeholder is filled by the logger.
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error inserting FME Activity REcord:  {0}", SystemManager.getFullErrorMessage(ex))
                    End Try
                End If
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Sets the quantity on every row sharing the record's TagID, not only on the record's own
        ''' entry.
        ''' </summary>
        Public Shared Function UpdateRecordQuantity(FME_AR As TorsaTiaCoreService.ActivityRecord) As Boolean
            Dim sql As String = ""
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        ' If three rows carry the same TagID, all three receive the new quantity
                        ' and the function returns True.
                        sql = "Update ActivityLog Set Quantity = " & CStr(FME_AR.Quantity) & " Where Tagid = '" & Replace(FME_AR.TagID, "'", "''") & "'"
                        If TorsaTiaCoreService.DA.ExecuteNonQuery(sql) > 0 Then
                            Return True
                        End If
                        Return False
                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Returns a boxed Boolean when the update runs, or Nothing when the connection cannot be
        ''' opened, so callers must allow for all three outcomes.
        ''' </summary>
        Public Shared Function SetDispositionToCheckedIn(FME_AR As TorsaTiaCoreService.ActivityRecord) As Object
            ' The SQL is built before the connection is opened. It resets Disposition to 0 on
            ' every row for the tool, across all zones and entries.
            Dim sql As String = "Update ActivityLog Set Disposition = 0 Where ToolID = '" & Replace(FME_AR.ToolId, "'", "''") & "'"
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        Return TorsaTiaCoreService.DA.ExecuteNonQuery(sql) > 0
                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            Return Nothing
        End Function

        ''' <summary>
        ''' Rewrites the editable fields of one row, chosen by EntryID. Zone, ToolID, TagID, names
        ''' and DateIn/DateOut are not changed.
        ''' </summary>
        Public Shared Function UpdateRecord(AR As TorsaTiaCoreService.ActivityRecord) As Boolean
            Dim sql As String = ""
            Dim outScanPerformed, inScanPerformed, outScanPassed, inScanPassed As String
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        ' An EntryID of 0 is only logged; the update still runs with EntryID '0'
                        ' and succeeds only if such a row exists.
                        If AR.EntryID = 0 Then
                            AppLogger.LogMsg(LogLevel.Error, "FME Record has no entry ID")
                        End If
                        If AR.CheckOutScanPerformed Then
                            outScanPerformed = "1"
                        Else
                            outScanPerformed = "0"
                        End If
                        If AR.CheckInScanPerformed Then
                            inScanPerformed = "1"
                        Else
                            inScanPerformed = "0"
                        End If
                        If AR.CheckOutScanPassed Then
                            outScanPassed = "1"
                        Else
                            outScanPassed = "0"
                        End If
                        If AR.CheckInScanPassed Then
                            inScanPassed = "1"
                        Else
                            inScanPassed = "0"
                        End If
                        ' ActionCode is sent as a one-character string. The EntryID value is
                        ' quoted, which leaves SQL Server to convert it for the comparison.
                        sql = "Update ActivityLog Set Quantity = " & AR.Quantity.ToString() &
                            ", ActionCode = " & TorsaTiaCoreService.StringToInsertValue(AR.ActionCode.ToString(), 1, False) &
                            ", Remarks = " & TorsaTiaCoreService.StringToInsertValue(AR.Remarks, 250, True) &
                            ", CheckOutScanPerformed = " & outScanPerformed.ToString() &
                            ", CheckInScanPerformed = " & inScanPerformed.ToString() &
                            ", CheckOutScanPassed = " & outScanPassed.ToString() &
                            ", CheckInScanPassed = " & inScanPassed.ToString() &
                            ", Disposition = " & AR.Disposition.ToString() &
                            ", EmployeeIDIn = " & TorsaTiaCoreService.StringToInsertValue(AR.EmployeeIdIn, 20, True) &
                            " Where EntryID = '" & CStr(AR.EntryID) & "'"
                        ' True means at least one row matched the EntryID; False means none did.
                        If TorsaTiaCoreService.DA.ExecuteNonQuery(sql) > 0 Then
                            Return True
                        End If
                        Return False
                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Sets a row's disposition. With CheckingIn it also writes the check-in details, otherwise
        ''' it changes only the Disposition column. Errors are logged and give False.
        ''' </summary>
        Public Shared Function UpdateRecordDisposition(FME_AR As TorsaTiaCoreService.ActivityRecord, Dispo As Integer, CheckingIn As Boolean) As Boolean
            Dim sql As String = ""
            Dim inScanPerformed, inScanPassed As String
            Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim msg As String = ""
                If TorsaTiaCoreService.OpenConnection(conn, msg) Then
                    Try
                        ' A record that still has quantity is never left in Disposition 1:
                        ' Quantity 2 with Dispo 1 becomes 0, while Quantity 0 with Dispo 1 stays
                        ' 1. Other Dispo values pass unchanged.
                        If FME_AR.Quantity > 0 AndAlso Dispo = 1 Then
                            Dispo = 0
                        End If
                        ' Only the check-in scan flags are needed, because neither branch touches
                        ' the check-out columns.
                        If FME_AR.CheckInScanPerformed Then
                            inScanPerformed = CStr(1)
                        Else
                            inScanPerformed = CStr(0)
                        End If
                        If FME_AR.CheckInScanPassed Then
                            inScanPassed = CStr(1)
                        Else
                            inScanPassed = CStr(0)
                        End If
                        ' As in UpdateRecord, a missing EntryID is only logged and the update
                        ' still runs.
                        If FME_AR.EntryID = 0 Then
                            AppLogger.LogMsg(LogLevel.Error, "Record does not have an entry ID")
                        End If
                        ' The check-in branch records DateIn as CStr(Now) text and Timestamp
                        ' through DateToInsertValue with the given format string. ToolID and
                        ' EntryID must both match, so a record whose ToolId disagrees with its
                        ' EntryID updates nothing.
                        If CheckingIn Then
                            sql = "Update ActivityLog Set Disposition = " & CStr(Dispo) &
                                ", ActionCode = " & TorsaTiaCoreService.StringToInsertValue(FME_AR.ActionCode.ToString().Trim(), 1, False) &
                                ", Remarks = " & TorsaTiaCoreService.StringToInsertValue(FME_AR.Remarks.ToString().Trim(), 250, True) &
                                ", CheckInScanPerformed = " & inScanPerformed.ToString() &
                                ", CheckInScanPassed = " & inScanPassed.ToString() &
                                ", DateIn = '" & CStr(Now) &
                                "', Quantity = " & FME_AR.Quantity.ToString() &
                                ", EmployeeIDIn = " & TorsaTiaCoreService.StringToInsertValue(FME_AR.EmployeeIdIn, 20, True) &
                                ", Timestamp = " & TorsaTiaCoreService.DateToInsertValue(Now, "MM/dd/yyy HH:mm:ss") &
                                " Where ToolID = '" & Replace(FME_AR.ToolId, "'", "''") & "' and EntryID = " & FME_AR.EntryID.ToString()
                        Else
                            ' Outside check-in only the disposition changes, matched by EntryID
                            ' alone; Remarks, quantity and scan flags stay as they are.
                            sql = "Update ActivityLog Set Disposition = " & CStr(Dispo) & " Where entryID = '" & CStr(FME_AR.EntryID) & "'"
                        End If
                        ' True means at least one row was updated, False means no row matched.
                        If TorsaTiaCoreService.DA.ExecuteNonQuery(sql) > 0 Then
                            Return True
                        End If
                        Return False
                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error updating FME Activity Record:  {0}", SystemManager.getFullErrorMessage(ex))
                    End Try
                End If
                If conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Using
            ' Reached after a logged exception or when the connection could not be opened, so
            ' False does not tell those cases apart from no row matching.
            Return False
        End Function

    End Class

End Class
