' Reads and writes tool data: lookups by serial number, tag ID and tool ID, existence and
' checked-out tests, insert, update, delete, maintenance dates, and links between tags and assets.
' Most methods follow one pattern: build a connection from
' GlobalFunctions.GetDBSqlConnectionString, open it through OpenConnection, build a SQL string,
' run it through DA, log exceptions through AppLogger, then close the connection if it is still
' open. Text reaches the SQL either with its single quotes doubled or through the
' StringToInsertValue, DateToInsertValue, IntegerToInsertValue and CharToInsertValue helpers.
' Tools holds the base record and ToolStatus the current check-out state, joined on ToolID, while
' TagAssoc links tag IDs to tools through AssetID. LookupToolById, DoesToolExist and GetPCWOs put
' their query results in the oDS field rather than in a local.
Imports RenleTro.Logger

Partial Public Class TorsaTiaCoreService

#Region "ToolRecord"

    Partial Public Class ToolRecord

        ''' <summary>
        ''' Status values are numbered 0 to 2, and InsertTool sets CheckedIn on a new record. The
        ''' SQL in GetPCWOs and IsCheckedOut tests the stored CurrentStatus column against the text
        ''' code "O", not against these numbers.
        ''' </summary>
        Public Enum ToolStatus
            CheckedIn = 0
            CheckedOut = 1
            UnKnown = 2
        End Enum

        ''' <summary>
        ''' Gets a list of tools by serial number
        ''' </summary>
        ''' <param name="pSN">The string with the serial number</param>
        ''' <returns>List of tools, empty on error or no results</returns>
        Public Shared Function GetToolsBySerialNum(ByVal pSN As String) As List(Of ToolRecord)

            Dim SQLQuery As String
            Dim RecordsReturned As DataSet
            Dim TempToolRecord As ToolRecord
            ' RC starts empty and is returned as it is when the open fails or the query throws, so
            ' an error and a serial number with no match both give an empty list.
            Dim RC As New List(Of ToolRecord)

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        ' The INNER JOIN drops tools that have no ToolStatus row, while the LEFT
                        ' JOIN keeps tools with no tag and gives them a null TagID. A tool with
                        ' two tag rows comes back twice, so one tool carrying tags T1 and T2
                        ' yields a list of two records. Doubling single quotes keeps a serial such
                        ' as AB'7 inside the literal as AB''7.
                        SQLQuery = "SELECT Tools.ToolID, Tools.Description, Tools.SerialNumber, " _
                                & "Tools.CatID, Tools.MFRName, Tools.MFRPart, Tools.Model, Tools.Cost, " _
                                & "Tools.InServiceDate, Tools.OutServiceDate, Tools.Capacity, Tools.Category, Tools.Bin, " _
                                & "Tools.DedicatedUse, Tools.DedicatedUseDesc, Tools.RecordLastUpdated, " _
                                & "Tools.ToolRemoved, Tools.BaseLocation, Tools.VScanOnChkOut, Tools.VScanOnChkIn, " _
                                & "Tools.Consumable, Tools.LastMaintDate, Tools.MaintDueDate, Tools.MaintInterval, " _
                                & "Tools.MaintIntervalUnit, Tools.MaintLocation, Tools.Disposition, " _
                                & "Tools.Notes, ToolStatus.TimeStamp, ToolStatus.EmployeeID, ToolStatus.CurrentStatus, " _
                                & "ToolStatus.CurrentZone, ToolStatus.CurrentWorkGroup, ToolStatus.CurrentWorkOrder, " _
                                & "ToolStatus.ExpectedReturnDate, TagAssoc.TagID " _
                                & "FROM ToolStatus INNER JOIN Tools ON ToolStatus.ToolID = Tools.ToolId LEFT JOIN " _
                                & "TagAssoc ON Tools.ToolID = TagAssoc.AssetID WHERE (Tools.SerialNumber = '" & Replace(pSN, "'", "''") & "' )"

                        RecordsReturned = DA.ExecuteQuery(SQLQuery)

                        ' Each row goes through the ToolRecord(DataRow) constructor. An exception
                        ' on any row ends the loop, and the records added before it stay in the
                        ' returned list.
                        For Each Row As DataRow In RecordsReturned.Tables(0).Rows()

                            TempToolRecord = New ToolRecord(Row)
                            RC.Add(TempToolRecord)
                        Next

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.GetToolsCheckedOutToEmployee: {0}", ex.Message)
                    End Try
                End If
                ' The same close check ends every method here. The early Return statements inside
                ' the Try blocks skip it, but End Using still disposes the connection on those
                ' paths.
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return RC
        End Function

        ''' <summary>
        ''' Returns the tool linked to the given tag. The result is Nothing when no tag matches, the
        ''' open fails or the query throws.
        ''' </summary>
        Public Shared Function LookUpToolByTagID(ByVal TagID As String) As ToolRecord
            Dim SQLQuery As String

            Dim ds As DataSet = Nothing

            Dim Row As DataRow
            Dim TempToolRecord As ToolRecord = Nothing

            ' The joins run the other way from GetToolsBySerialNum. The LEFT JOIN keeps a tagged
            ' tool that has no ToolStatus row and leaves its status columns null, and the INNER
            ' JOIN on TagAssoc makes a row appear only when the tag exists.
            SQLQuery = "SELECT Tools.ToolId, Tools.Description, Tools.SerialNumber, " _
                            & "Tools.CatID, Tools.MFRName, Tools.MFRPart, Tools.Model, Tools.Cost, " _
                            & "Tools.InServiceDate, Tools.OutServiceDate, Tools.Capacity, Tools.Category, Tools.Bin, " _
                            & "Tools.DedicatedUse, Tools.DedicatedUseDesc, Tools.RecordLastUpdated, " _
                            & "Tools.ToolRemoved, Tools.BaseLocation, Tools.VScanOnChkOut, Tools.VScanOnChkIn, " _
                            & "Tools.Consumable, Tools.LastMaintDate, Tools.MaintDueDate, Tools.MaintInterval, " _
                            & "Tools.MaintIntervalUnit, Tools.MaintLocation, Tools.Disposition, " _
                            & "Tools.Notes, TagAssoc.AssetId, TagAssoc.TagId, ToolStatus.TimeStamp, " _
                            & "ToolStatus.EmployeeID, ToolStatus.CurrentStatus, ToolStatus.CurrentZone, " _
                            & "ToolStatus.CurrentWorkGroup, ToolStatus.CurrentWorkOrder, ToolStatus.ExpectedReturnDate " _
                            & "FROM Tools LEFT JOIN ToolStatus on Tools.ToolID = ToolStatus.ToolID " _
                            & "INNER JOIN TagAssoc ON Tools.ToolId = TagAssoc.AssetId " _
                            & "WHERE (TagAssoc.TagId = '" & Replace(TagID, "'", "''") & "')"

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        ds = DA.ExecuteQuery(SQLQuery)
                        ' The count check keeps Rows(0) from throwing for an unknown tag, which
                        ' then gives Nothing. When several rows match, only the first is used.
                        If ds.Tables(0).Rows.Count > 0 Then
                            Row = ds.Tables(0).Rows(0)
                            TempToolRecord = New ToolRecord(Row)
                        End If
                        Return TempToolRecord
                    Catch FirstExcept As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.LookupToolByUTC: {0}", FirstExcept.Message)
                    Finally
                        If ds IsNot Nothing Then
                            ds = Nothing
                        End If
                        ' On the success path Return has already set the result. On the exception
                        ' path execution continues past End Try to the final Return Nothing.
                        LookUpToolByTagID = TempToolRecord
                    End Try
                End If

                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If

            End Using
            ' Reached only after an exception or a failed open. This Return replaces whatever the
            ' Finally block assigned to the function name, so the caller gets Nothing.
            Return Nothing
        End Function

        ''' <summary>
        ''' Builds the record through the ToolRecord(String) constructor while a connection is open.
        ''' It returns Nothing when the open fails or that constructor throws.
        ''' </summary>
        Public Shared Function LookupToolByToolID(ToolID As String) As ToolRecord
            Dim NewRec As ToolRecord = Nothing
            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        NewRec = New ToolRecord(ToolID)
                    Catch FirstExcept As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.LookupToolByUTC: {0}", FirstExcept.Message)
                    End Try
                End If

                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return NewRec
        End Function

        ''' <summary>
        ''' Obtains the tool record from the DB based on the passed in ToolId.  If a ToolRecord is returned, it will be a read only reference representing the record.
        ''' The order of the Fields is not guaranteed except that the base fileds are the first ones so If after calling this function to retrieve part of the record,
        ''' you refer to the ToolRec parameter, the caller MUST assume that you may or may not actually have invalid/old values for the more complex record fields.
        ''' The verything below the line is the bast tool table structure and the rest is the complex part.
        ''' If you wish to really modify the record you MUST subsequently call LookupToolbyToolId so that the current record will be assigned to your local object.
        ''' </summary>
        ''' <param name="ToolId"></param>
        ''' <param name="ToolRec"></param>
        ''' <returns></returns>
        Public Shared Function LookupToolById(ByVal ToolId As String, ByRef ToolRec As ToolRecord) As Boolean

            ' Cleared first so the caller never keeps an older record when no row is found, the
            ' open fails or the query throws.
            ToolRec = Nothing
            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""
                If OpenConnection(cn, ErrorStr) Then
                    Try
                        Dim SQLQuery As String
                        SQLQuery = String.Format("SELECT Description " _
                                                 & " FROM Tools WHERE (ToolId = '{0}')", Replace(ToolId, "'", "''"))

                        ' oDS is declared outside this method, and DoesToolExist and GetPCWOs
                        ' assign it as well. Its contents after a call therefore reflect whichever
                        ' of these queries ran last.
                        oDS = DA.ExecuteQuery(SQLQuery)

                        Try
                            ' Only ToolId and Description are filled, and the other fields keep
                            ' what New ToolRecord gives them. If Description is DBNull, CStr
                            ' throws and the inner Catch logs it. The method then returns False
                            ' while ToolRec already holds the partly filled record.
                            If oDS.Tables(0).Rows.Count > 0 Then
                                ToolRec = New ToolRecord
                                ToolRec.ToolId = ToolId
                                ToolRec.Description = CStr(oDS.Tables(0).Rows(0).Item("Description"))
                                Return True
                            Else
                                Return False
                            End If
                        Catch FirstEx As Exception
                            AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.LookupToolById: {0}", FirstEx.Message)
                        End Try
                    Catch PrimeException As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.LookupToolById: {0}", PrimeException.Message)
                    End Try
                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Returns True when at least one Tools row has the given ID, and False when none does or
        ''' the open fails. Unlike most methods here, a query exception is logged and then rethrown,
        ''' wrapped in a new Exception whose message names the method taken from the current stack
        ''' frame.
        ''' </summary>
        Public Shared Function DoesToolExist(ByVal ToolID As String) As Boolean
            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        oDS = DA.ExecuteQuery("Select * from Tools where toolid = '" & Replace(ToolID, "'", "''") & "'")

                        If oDS.Tables(0).Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.doestoolexist: {0}", ex.Message)
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Fills PCWOlist with the distinct work orders, sorted, of tools that have status code "O"
        ''' in the given zone. The list is replaced by a new empty one before anything else. On
        ''' False it is empty, or it holds the rows read so far if CStr throws partway through, for
        ''' example on a null work order.
        ''' </summary>
        Public Shared Function GetPCWOs(pArea As String, ByRef PCWOlist As List(Of String)) As Boolean
            Dim SqlQuery As String = ""

            PCWOlist = New List(Of String)
            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        ' For example, three tools checked out in one zone with work orders W2, W1
                        ' and W2 give the list W1, W2.
                        SqlQuery = "SELECT DISTINCT CurrentWorkOrder from ToolStatus where CurrentStatus = 'O' " _
                                   & "and CurrentZone = '" & Replace(pArea, "'", "''") & "'  ORDER BY CurrentWorkOrder"

                        oDS = DA.ExecuteQuery(SqlQuery)

                        If oDS.Tables(0).Rows.Count > 0 Then

                            For Each Row As Data.DataRow In oDS.Tables(0).Rows()
                                PCWOlist.Add(CStr(Row.Item("CurrentWorkOrder")))
                            Next

                        End If
                        ' True even when no row matches, so True with an empty list means the zone
                        ' has no checked-out work orders, not that an error occurred.
                        Return True
                    Catch pEx As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.ToolRecord.GetPCWOs: {0}", pEx.Message)
                        Return False
                    End Try

                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' True only when the status code found for the tag is exactly "O". A Nothing result, any
        ''' other code, a failed open or an exception all leave the result False.
        ''' </summary>
        Public Shared Function IsCheckedOut(ByVal pIDValue As String, ByVal pIDType As String) As Boolean
            Dim CheckedOut As Boolean = False
            Dim SQLQuery As String = ""
            Dim CurrentStatusCode As String = ""

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        ' The tag ID goes through StringToInsertValue with a limit of 24, the same
                        ' limit InsertTagAssoc passes for TagId.
                        SQLQuery = String.Format("Select CurrentStatus from ToolStatus JOIN TagAssoc on ToolStatus.ToolID = TagAssoc.AssetId where TagAssoc.TagId = {0}", StringToInsertValue(pIDValue, 24, False))

                        CurrentStatusCode = DA.executeScalar(SQLQuery)
                        If CurrentStatusCode IsNot Nothing AndAlso CurrentStatusCode = "O" Then CheckedOut = True

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.ToolRecord.IsCheckedOut: {0}", ex.Message)
                    End Try
                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return CheckedOut
        End Function

        ''' <summary>
        ''' Returns False when the open fails, when the Tools delete does not affect exactly one
        ''' row, or when either delete throws.
        ''' </summary>
        Public Shared Function DeleteToolByToolID(ByVal ToolID As String) As Boolean

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        Dim SQLStr As String = String.Format("Delete from Tools " _
                                                          & " WHERE ToolID = '{0}'", Replace(ToolID, "'", "''"))

                        Dim DeleteFromTagsStr As String = String.Format("Delete from TagAssoc " _
                                                          & " WHERE AssetID = '{0}'", Replace(ToolID, "'", "''"))

                        ' The tag delete runs only when exactly one Tools row was removed. The
                        ' result is True once that Tools row is deleted, whether the tool had
                        ' no tag, one tag or several.
                        If DA.ExecuteNonQuery(SQLStr) = 1 Then
                            ' If this tag delete throws, the Catch logs it and the method returns
                            ' False even though the Tools row is already gone.
                            DA.ExecuteNonQuery(DeleteFromTagsStr)
                            Return True
                        End If
                    Catch Exc As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.DeleteToolById: {0}", Exc.Message)
                    End Try
                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Rewrites every column of the Tools row whose ToolID equals ToolRec.ToolId. It returns
        ''' True when the update affects any row, and False when the open fails or an exception is
        ''' logged.
        ''' </summary>
        Public Shared Function UpdateTool(ByVal ToolRec As DormeTro.TorsaTiaCoreService.ToolRecord) As Boolean
            Dim RC As Boolean = False
            Dim SQLQuery As String

            ' The five Boolean flags are stored as 0 or 1, so each one is mapped to an Int16
            ' before the SQL is built.
            Dim ConvertedVScanOnChkOut As Int16 = 0
            Dim ConvertedVScanOnChkIn As Int16 = 0
            Dim ConvertedConsumable As Int16 = 0
            Dim ConvertedDedicatedUse As Int16 = 0
            Dim ConvertedRemoved As Int16 = 0

            If ToolRec.VScanOnChkOut = True Then ConvertedVScanOnChkOut = 1 Else ConvertedVScanOnChkOut = 0
            If ToolRec.VScanOnChkIn = True Then ConvertedVScanOnChkIn = 1 Else ConvertedVScanOnChkIn = 0
            If ToolRec.Consumable = True Then ConvertedConsumable = 1 Else ConvertedConsumable = 0
            If ToolRec.DedicatedUse = True Then ConvertedDedicatedUse = 1 Else ConvertedDedicatedUse = 0
            If ToolRec.ToolRemoved = True Then ConvertedRemoved = 1 Else ConvertedRemoved = 0

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        ' RecordLastUpdated is always set to the current time here, whatever
                        ' ToolRec holds. Model, MaintIntervalUnit, MaintLocation and Notes go
                        ' through StringToInsertValue, while the other text columns are quoted
                        ' inline. Disposition is written as the integer value of its enum.
                        SQLQuery = "UPDATE Tools SET Description = '" & Replace(ToolRec.Description, "'", "''") _
                                & "', SerialNumber = '" & Replace(ToolRec.SerialNumber, "'", "''") & "', CatID = '" & Replace(ToolRec.CatID, "'", "''") _
                                & "', MFRName = '" & Replace(ToolRec.MFRName, "'", "''") & "', MFRPart = '" & Replace(ToolRec.MFRPart, "'", "''") _
                                & "', Model = " & StringToInsertValue(ToolRec.Model, 50, True) _
                                & ", Cost = " & ToolRec.Cost.ToString _
                                & ", InServiceDate = " & DateToInsertValue(ToolRec.InServiceDate, "MM/dd/yyy HH:mm:ss") _
                                & ", OutServiceDate = " & DateToInsertValue(ToolRec.OutServiceDate, "MM/dd/yyy HH:mm:ss") _
                                & ", Capacity = '" & Replace(ToolRec.Capacity, "'", "''") & "', Category = '" & Replace(ToolRec.Category, "'", "''") _
                                & "', Bin = '" & Replace(ToolRec.Bin, "'", "''") & "', DedicatedUse = " & ConvertedDedicatedUse.ToString _
                                & ", DedicatedUseDesc = '" & Replace(ToolRec.DedicatedUseDesc, "'", "''") _
                                & "', RecordLastUpdated = " & DateToInsertValue(DateAndTime.Now, "MM/dd/yyy HH:mm:ss") _
                                & ", ToolRemoved = " & IntegerToInsertValue(ConvertedRemoved) _
                                & ", BaseLocation = '" & Replace(ToolRec.BaseLocation, "'", "''") _
                                & "', VScanOnChkOut = " & ConvertedVScanOnChkOut.ToString _
                                & ", VScanOnChkIn = " & ConvertedVScanOnChkIn.ToString _
                                & ", Consumable = " & ConvertedConsumable.ToString _
                                & ", LastMaintDate = " & DateToInsertValue(ToolRec.LastMaintDate, "MM/dd/yyy HH:mm:ss") _
                                & ", MaintDueDate =" & DateToInsertValue(ToolRec.MaintDueDate, "MM/dd/yyy HH:mm:ss") _
                                & ", MaintInterval = " & IntegerToInsertValue(ToolRec.MaintInterval) _
                                & ", MaintIntervalUnit = " & StringToInsertValue(ToolRec.MaintIntervalUnit, 50, True) _
                                & ", MaintLocation = " & StringToInsertValue(ToolRec.MaintLocation, 50, True) _
                                & ", Disposition = " & IntegerToInsertValue(CInt(ToolRec.Disposition)) _
                                & ", Notes = " & StringToInsertValue(ToolRec.Notes, 2000, True)

                        ' The WHERE clause keys only on ToolId, so a ToolId that does not exist in
                        ' Tools updates nothing and gives False.
                        SQLQuery = SQLQuery & " WHERE ToolID = '" & Replace(ToolRec.ToolId, "'", "''") & "'"

                        RC = (DA.ExecuteNonQuery(SQLQuery) <> 0)
                    Catch ex As Exception
                        RC = False
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.UpdateTool: {0}", ex.Message)
                    End Try
                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using

            Return RC

        End Function

        ''' <summary>
        ''' ToolRec is ByRef because the method changes it: an empty ToolId takes the CatID value,
        ''' dates before 1900 are raised, and Tool_Status becomes CheckedIn. It returns True when
        ''' the INSERT affects a row, and False on a failed open or an exception.
        ''' </summary>
        Public Shared Function InsertTool(ByRef ToolRec As DormeTro.TorsaTiaCoreService.ToolRecord) As Boolean

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        ' Slots 0 to 27 match, one to one and in order, the 28 columns named in
                        ' the INSERT below. A new column needs a new slot and a matching
                        ' placeholder.
                        Dim TempstringArray(0 To 27) As String

                        ' For example, a record with ToolId "" and CatID "C-100" is inserted, and
                        ' handed back to the caller, with ToolId "C-100".
                        If ToolRec.ToolId = "" Then
                            ToolRec.ToolId = ToolRec.CatID
                        End If

                        TempstringArray(0) = StringToInsertValue(ToolRec.ToolId, 50, True)
                        TempstringArray(1) = StringToInsertValue(ToolRec.Description, 50, False)
                        TempstringArray(2) = StringToInsertValue(ToolRec.SerialNumber, 50, True)
                        TempstringArray(3) = StringToInsertValue(ToolRec.CatID, 50, True)
                        TempstringArray(4) = StringToInsertValue(ToolRec.MFRName, 50, True)
                        TempstringArray(5) = StringToInsertValue(ToolRec.MFRPart, 50, True)
                        TempstringArray(6) = StringToInsertValue(ToolRec.Model, 50, True)
                        TempstringArray(7) = ToolRec.Cost.ToString
                        ' Each date slot is filled only when the value passes IsDate. A date on or
                        ' before 01/01/1900 is stored as 01/01/1900, so 12/31/1899 becomes
                        ' 01/01/1900, and the raised value is also written back into ToolRec.
                        If (IsDate(ToolRec.InServiceDate)) Then
                            If (ToolRec.InServiceDate <= "01/01/1900") Then
                                ToolRec.InServiceDate = "01/01/1900"
                            End If
                            TempstringArray(8) = DateToInsertValue(ToolRec.InServiceDate, "MM/dd/yyy HH:mm:ss")
                        End If
                        If (IsDate(ToolRec.OutServiceDate)) Then
                            If (ToolRec.OutServiceDate <= "01/01/1900") Then
                                ToolRec.OutServiceDate = "01/01/1900"
                            End If
                            TempstringArray(9) = DateToInsertValue(ToolRec.OutServiceDate, "MM/dd/yyy HH:mm:ss")
                        End If

                        'LastCheckedOutZoneDate Has a default of getdate(), so not setting it. It likely is not in the Delphi app either.
                        TempstringArray(10) = StringToInsertValue(ToolRec.Capacity, 50, True)
                        TempstringArray(11) = StringToInsertValue(ToolRec.Category, 50, True)
                        TempstringArray(12) = StringToInsertValue(ToolRec.Bin, 50, True)
                        ' The flag slots take the literal text 1 or 0, matching the Int16 values
                        ' UpdateTool writes for the same columns.
                        If ToolRec.DedicatedUse Then
                            TempstringArray(13) = "1"
                        Else
                            TempstringArray(13) = "0"
                        End If

                        TempstringArray(14) = StringToInsertValue(ToolRec.DedicatedUseDesc, 50, True)
                        ' RecordLastUpdated is handled differently from the other dates: a value
                        ' on or before 01/01/1900 is replaced by the current time instead of by
                        ' 01/01/1900.
                        If (IsDate(ToolRec.RecordLastUpdated)) Then
                            If (ToolRec.RecordLastUpdated <= "01/01/1900") Then
                                ToolRec.RecordLastUpdated = DateAndTime.Now
                            End If
                            TempstringArray(15) = DateToInsertValue(ToolRec.RecordLastUpdated, "MM/dd/yyy HH:mm:ss")
                        End If
                        If ToolRec.ToolRemoved Then
                            TempstringArray(16) = "1"
                        Else
                            TempstringArray(16) = "0"
                        End If

                        TempstringArray(17) = StringToInsertValue(ToolRec.BaseLocation, 50, True)
                        If ToolRec.VScanOnChkOut Then
                            TempstringArray(18) = "1"
                        Else
                            TempstringArray(18) = "0"
                        End If

                        If ToolRec.VScanOnChkIn Then
                            TempstringArray(19) = "1"
                        Else
                            TempstringArray(19) = "0"
                        End If

                        If ToolRec.Consumable Then
                            TempstringArray(20) = "1"
                        Else
                            TempstringArray(20) = "0"
                        End If

                        If (IsDate(ToolRec.LastMaintDate)) Then
                            If (ToolRec.LastMaintDate <= "01/01/1900") Then
                                ToolRec.LastMaintDate = "01/01/1900"
                            End If
                            TempstringArray(21) = DateToInsertValue(ToolRec.LastMaintDate, "MM/dd/yyy HH:mm:ss")
                        End If

                        If (IsDate(ToolRec.MaintDueDate)) Then
                            If (ToolRec.MaintDueDate <= "01/01/1900") Then
                                ToolRec.MaintDueDate = "01/01/1900"
                            End If
                            TempstringArray(22) = DateToInsertValue(ToolRec.MaintDueDate, "MM/dd/yyy HH:mm:ss")
                        End If

                        TempstringArray(23) = IntegerToInsertValue(ToolRec.MaintInterval)

                        TempstringArray(24) = StringToInsertValue(ToolRec.MaintIntervalUnit, 50, True)

                        TempstringArray(25) = StringToInsertValue(ToolRec.MaintLocation, 50, True)

                        ' Disposition is written as the integer value of its enum, as in
                        ' UpdateTool.
                        TempstringArray(26) = IntegerToInsertValue(CInt(ToolRec.Disposition))

                        TempstringArray(27) = StringToInsertValue(ToolRec.Notes, 2000, True)

                        Dim SqlStr As String = String.Format("INSERT INTO Tools (ToolID, " _
                               & "Description, SerialNumber, " _
                               & "CatID, MFRName, MFRPart, Model, Cost, InServiceDate, OutServiceDate, Capacity, Category, Bin, DedicatedUse, " _
                               & "DedicatedUseDesc, RecordLastUpdated, ToolRemoved, BaseLocation, VScanOnChkOut, VScanOnChkIn, Consumable, " _
                               & "LastMaintDate, MaintDueDate, MaintInterval, MaintIntervalUnit, MaintLocation, Disposition, Notes " _
                               & ") VALUES ( {0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8}, {9}, {10}, {11}, {12}, {13}, {14}, {15}, {16}, " _
                               & "{17}, {18}, {19}, {20}, {21}, {22}, {23}, {24}, {25}, {26}, {27} )", TempstringArray)

                        ' UpdateToolStatus is called with CheckedIn, three empty strings and
                        ' 01/01/1900 before the INSERT runs. It has therefore already been called
                        ' if the INSERT then fails or throws.
                        ToolRec.Tool_Status = ToolRecord.ToolStatus.CheckedIn
                        UpdateToolStatus(
                            ToolRec,
                            "",
                            "",
                            "",
                            New DateTime(1900, 1, 1)
                            )

                        ' CBool turns the affected-row count into the result, so 1 gives True and
                        ' 0 gives False.
                        Return CBool(DA.ExecuteNonQuery(SqlStr))

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.InsertTool: {0}", ex.Message)
                    End Try

                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Sets LastMaintDate and MaintDueDate for one tool and returns True when any row changes.
        ''' A failed open gives False, and a query exception is logged and rethrown wrapped, as in
        ''' DoesToolExist.
        ''' </summary>
        Public Shared Function SetMaintDates(ToolID As String, MaintDate As DateTime, MaintDueDate As DateTime) As Boolean
            Dim retval As Boolean
            Dim SQLstr As String = ""

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try

                        ' DateToInsertValue gives each DateTime the fixed pattern that UpdateTool
                        ' and InsertTool use, whatever the current culture.
                        SQLstr = "UPDATE Tools SET LastMaintDate = " & DateToInsertValue(MaintDate) & ", MaintDueDate = " & DateToInsertValue(MaintDueDate) & " WHERE ToolID = '" & Replace(ToolID, "'", "''") & "'"

                        ' Zero rows affected, for an unknown ToolID, gives False without an
                        ' exception.
                        retval = (DA.ExecuteNonQuery(SQLstr) > 0)
                        Return retval
                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.doestoolexist: {0}", ex.Message)
                        Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
                    End Try
                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return False
        End Function

    End Class


#End Region

    ''' <summary>
    ''' Holds one link between a tag ID and an asset, with the asset type as a single character.
    ''' InsertTagAssoc writes it to TagAssoc, whose AssetId column is what the ToolRecord queries
    ''' join to Tools.ToolID.
    ''' </summary>
    Public Class TagAssocRecord
        Public TagId As String = ""
        ''' <summary>
        ''' Nothing for a Char is the character with code 0, so an unset AssetType appears as that
        ''' character in Items and ToString.
        ''' </summary>
        Public AssetType As Char = Nothing
        Public AssetId As String = ""

        Public ReadOnly Property Items As String()
            Get
                ' The order here, TagId, AssetType and AssetId, matches the column order that
                ' InsertTagAssoc uses.
                Return {TagId, AssetType.ToString, AssetId}
            End Get
        End Property

        ''' <summary>
        ''' For example, TagId "T1", AssetType "A"c and AssetId "X9" give "{ T1, A, X9 }".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "{ " & String.Join(", ", Items) & " }"
        End Function

        ''' <summary>
        ''' Returns True only when exactly one row is inserted. A failed open, an exception or any
        ''' other row count gives False.
        ''' </summary>
        Public Shared Function InsertTagAssoc(ByVal TagAssocRec As TorsaTiaCoreService.TagAssocRecord) As Boolean

            Using cn As SqlClient.SqlConnection = New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                Dim ErrorStr As String = ""

                If OpenConnection(cn, ErrorStr) Then
                    Try
                        Dim SqlStr As String = String.Format("INSERT INTO TagAssoc ( TagId, AssetType, AssetId )" _
                               & " VALUES ( {0}, {1}, {2} )", StringToInsertValue(TagAssocRec.TagId, 24, False),
                                               CharToInsertValue(TagAssocRec.AssetType, False),
                                               StringToInsertValue(TagAssocRec.AssetId, 20, False))

                        Return (DA.ExecuteNonQuery(SqlStr) = 1)

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.InsertTagAssoc: {0}", ex.Message)
                    End Try
                End If
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Using
            Return False
        End Function

        ''' <summary>
        ''' Leaves TagId and AssetId as empty strings and AssetType as the zero character, from the
        ''' field initializers.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal TagId As String, ByVal AssetType As Char, ByVal AssetId As String)
            Me.TagId = TagId
            Me.AssetType = AssetType
            Me.AssetId = AssetId
        End Sub
    End Class
End Class
