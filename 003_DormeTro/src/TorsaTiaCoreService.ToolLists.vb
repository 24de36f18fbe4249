Imports RenleTroRFID = RenleTro.RFID
Imports RenleTro.RFID.EPCglobal
Imports DevExpress.XtraReports.UI
Imports RenleTro.Logger
Imports RenleTro.Logger.AppLogger

Partial Public Class TorsaTiaCoreService

    Partial Public Class ToolRecord

        'OK this is Bin as in plastic container for nursery plants

        'Added whenever a record is updated
        '----------------------------------------------------------------------------

        '-------------------------- Maintanence related -----------------------------

        Private Sub SetToolValues(oDR As DataRow)
            ' A failed conversion jumps to the Catch and skips every remaining column. Fields
            ' already read keep their values, and the rest keep their defaults.
            Try
                ' Columns are matched by upper-cased name, so any query may select any subset.
                ' Fields whose column is absent keep their defaults: Nothing for strings,
                ' Date.MinValue for dates, 0 for numbers.
                For Each column As DataColumn In oDR.Table.Columns
                    Select Case column.ColumnName.ToUpper
                        Case "TOOLID"
                            ' Appending "" turns a DBNull into an empty string, so text fields are
                            ' never Nothing once their column is present.
                            ToolId = oDR.Item(column.ColumnName).ToString & ""
                        Case "DESCRIPTION"
                            Description = oDR.Item(column.ColumnName).ToString & ""
                        Case "SERIALNUMBER"
                            SerialNumber = oDR.Item(column.ColumnName).ToString & ""
                        Case "CATID"
                            CatID = oDR.Item(column.ColumnName).ToString & ""
                        Case "MFRNAME"
                            MFRName = oDR.Item(column.ColumnName).ToString & ""

                        Case "MFRPART"
                            MFRPart = oDR.Item(column.ColumnName).ToString & ""

                        Case "MODEL"
                            Model = oDR.Item(column.ColumnName).ToString & ""
                        Case "COST"

                            ' A null leaves the field at its default value instead of failing the
                            ' cast.
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                ' CType accepts any numeric column type. A value that cannot
                                ' become a Decimal throws and ends the loop.
                                Cost = CType(oDR.Item(column.ColumnName), Decimal)
                            End If

                        Case "INSERVICEDATE"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                InServiceDate = CType(oDR.Item(column.ColumnName), Date)
                            End If

                        Case "OUTSERVICEDATE"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                OutServiceDate = CType(oDR.Item(column.ColumnName), Date)
                            End If

                        Case "CAPACITY"
                            Capacity = oDR.Item(column.ColumnName).ToString & ""
                        Case "CATEGORY"
                            Category = oDR.Item(column.ColumnName).ToString & ""

                        Case "BIN"
                            'Bin
                            Bin = oDR.Item(column.ColumnName).ToString & ""
                        Case "DEDICATEDUSE"
                            ' Only a value whose text is exactly "1" sets the flag; anything else,
                            ' including null, clears it.
                            If oDR.Item(column.ColumnName).ToString = "1" Then
                                DedicatedUse = True
                            Else
                                DedicatedUse = False
                            End If
                        Case "DEDICATEDUSEDESC"
                            DedicatedUseDesc = oDR.Item(column.ColumnName).ToString & ""

                        Case "RECORDLASTUPDATED"
                            ' Like the other dates, a null leaves the field at its default value.
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                ' This column alone is turned into text before conversion. The
                                ' general date format keeps whole seconds only, and the text is
                                ' parsed back with the current culture's date rules.
                                RecordLastUpdated = CType(oDR.Item(column.ColumnName).ToString & "", Date)
                            End If

                        Case "TOOLREMOVED"
                            ' Matches the text "1" only. A column that comes back as a Boolean
                            ' reads as "True" and clears the flag.
                            If oDR.Item(column.ColumnName).ToString = "1" Then
                                ToolRemoved = True
                            Else
                                ToolRemoved = False
                            End If

                        Case "BASELOCATION"
                            BaseLocation = oDR.Item(column.ColumnName).ToString & ""

                        Case "VSCANONCHKOUT"
                            If oDR.Item(column.ColumnName).ToString = "1" Then
                                VScanOnChkOut = True
                            Else
                                VScanOnChkOut = False
                            End If

                        Case "VSCANONCHKIN"
                            If oDR.Item(column.ColumnName).ToString = "1" Then
                                VScanOnChkIn = True
                            Else
                                VScanOnChkIn = False
                            End If

                        Case "CONSUMABLE"
                            If oDR.Item(column.ColumnName).ToString = "1" Then
                                Consumable = True
                            Else
                                Consumable = False
                            End If

                        Case "LASTMAINTDATE"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                LastMaintDate = CType(oDR.Item(column.ColumnName), Date)
                            End If

                        Case "MAINTDUEDATE"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                MaintDueDate = CType(oDR.Item(column.ColumnName), Date)
                            End If

                        Case "MAINTINTERVAL"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                ' MaintInterval is a bare count; its unit is read separately as
                                ' text from MaintIntervalUnit.
                                MaintInterval = CType(oDR.Item(column.ColumnName), Integer)
                            End If

                        Case "MAINTINTERVALUNIT"
                            MaintIntervalUnit = oDR.Item(column.ColumnName).ToString & ""

                        Case "MAINTLOCATION"
                            MaintLocation = oDR.Item(column.ColumnName).ToString & ""

                        Case "DISPOSITION"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                ' The integer is converted straight to ToolDispositionEnum, so an
                                ' unlisted number is kept as is.
                                Disposition = CType(oDR.Item(column.ColumnName), Integer)
                            End If
                        Case "NOTES"
                            Notes = oDR.Item(column.ColumnName).ToString & ""

                        Case "TIMESTAMP"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                ' In the list queries below, TimeStamp comes from ToolStatus,
                                ' where UpdateToolStatus sets it to the time of the last status
                                ' write.
                                ToolStatusTimeStamp = CType(oDR.Item(column.ColumnName), Date)
                            End If

                        Case "EMPLOYEEID"
                            ' EmployeeID, CurrentZone and CurrentWorkOrder hold the values
                            ' UpdateToolStatus last wrote for the tool.
                            EmployeeID = oDR.Item(column.ColumnName).ToString & ""

                        Case "CURRENTSTATUS"
                            ' Status codes are case-sensitive: "I" is CheckedIn, "O" is
                            ' CheckedOut, and anything else, null included, is UnKnown.
                            If oDR.Item(column.ColumnName).ToString & "" = "I" Then
                                Tool_Status = ToolStatus.CheckedIn
                            ElseIf oDR.Item(column.ColumnName).ToString & "" = "O" Then
                                Tool_Status = ToolStatus.CheckedOut
                            Else
                                Tool_Status = ToolStatus.UnKnown
                            End If

                        Case "CURRENTZONE"
                            CurrentZone = oDR.Item(column.ColumnName).ToString & ""
                        Case "CURRENTWORKGROUP"
                            CurrentWorkGroup = oDR.Item(column.ColumnName).ToString & ""
                        ' Matched on purpose so the column is read and ignored.
                        Case "QUANTITY" 'Obsolete
                        Case "CURRENTWORKORDER"
                            CurrentWorkOrder = oDR.Item(column.ColumnName).ToString & ""
                        Case "EXPECTEDRETURNDATE"
                            If Not IsDBNull(oDR.Item(column.ColumnName)) Then
                                ' UpdateToolStatus writes this date in MM/dd/yyyy form, so its
                                ' time of day reads back as midnight.
                                ExpectedReturnDate = CType(oDR.Item(column.ColumnName), Date)
                            End If

                        Case "TAGID"
                            ' Filled from the LEFT JOIN to TagAssoc in the list queries. A tool
                            ' with no tag row gets an empty TagID.
                            TagID = oDR.Item(column.ColumnName).ToString & ""

                    End Select
                Next
            Catch ex As Exception
                ' Logged and not rethrown, so the record keeps whatever fields were set before the
                ' failure.
                LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.LookupToolByUTC: {0}", ex.Message)
            End Try
        End Sub
        ''' <summary>
        ''' Returns every ToolID in ToolID order for a text box's autocomplete list. The collection
        ''' is empty if the connection does not open or the query throws.
        ''' </summary>
        Public Shared Function GetAllAssetIDs() As AutoCompleteStringCollection
            Dim sql = ""
            Dim aACSC As New AutoCompleteStringCollection
            Dim assetID As String = ""
            ' The local connection is opened only to check that the database is reachable, which
            ' also updates the shared SQL state; DA runs the query.
            Using oConn = New System.Data.SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                If TorsaTiaCoreService.OpenConnection(oConn) Then
                    Try

                        ' Ordering by ToolID hands the autocomplete list its entries in sorted
                        ' order.
                        sql = "Select ToolID from Tools Order by ToolID"
                        oDS = DA.ExecuteQuery(sql)

                        For Each oRow As DataRow In oDS.Tables(0).Rows
                            ' A null ToolID becomes an empty entry, because a DBNull's text is
                            ' empty.
                            assetID = oRow.Item("ToolID").ToString
                            ' Trailing blanks are stripped so padded IDs match what a user types,
                            ' e.g. "T100   " becomes "T100".
                            assetID = assetID.TrimEnd()
                            aACSC.Add(assetID)
                        Next

                    Catch ex As Exception
                        LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.GetAllAssetIDs: {0}", ex.Message)
                    End Try
                End If
                If oConn.State = ConnectionState.Open Then oConn.Close()
            End Using
            Return aACSC
        End Function
        ''' <summary>
        ''' Each row becomes a ToolRecord through its DataRow constructor. The list is empty if the
        ''' connection does not open, the query throws, or nothing is checked out.
        ''' </summary>
        Public Shared Function GetToolsCheckedOutToEmployee(employeeID As String) As List(Of ToolRecord)
            Dim sql As String
            ' Declared locally, so this query's DataSet is not kept after the call.
            Dim oDS As DataSet
            Dim oTR As ToolRecord
            Dim lstTR As New List(Of ToolRecord)
            Using oConn As New System.Data.SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                If TorsaTiaCoreService.OpenConnection(oConn) Then
                    Try
                        ' No ToolID is selected, so ToolId stays Nothing on these records.
                        ' UTCNumber has no matching Case in SetToolValues and is skipped.
                        ' TimeStamp fills ToolStatusTimeStamp.
                        sql = "SELECT Tools.Description, Tools.SerialNumber, Tools.CatID, Tools.MFRName, Tools.MFRPart, Tools.UTCNumber, Tools.BaseLocation, Tools.DedicatedUseDesc, Tools.DedicatedUse, " & _
                        "ToolStatus.CurrentStatus, ToolStatus.EmployeeID, ToolStatus.TimeStamp, ToolStatus.CurrentZone "

                        ' The INNER JOIN drops status rows whose ToolID has no matching Tools row.
                        sql &= "FROM ToolStatus " & _
                        "INNER JOIN Tools ON ToolStatus.ToolID = Tools.ToolId "

                        ' Null employeeID becomes an empty string and each single quote is doubled
                        ' so the value stays inside the SQL literal, e.g. O'Neil becomes O''Neil.
                        ' Only rows with status 'O' are returned.
                        sql &= "WHERE (ToolStatus.EmployeeID = '" & If(employeeID, "").Replace("'", "''") & "' " & _
                        "AND ToolStatus.CurrentStatus = 'O')"

                        oDS = DA.ExecuteQuery(sql)

                        ' There is no ORDER BY, so the list follows whatever order the server
                        ' returns.
                        For Each dr As DataRow In oDS.Tables(0).Rows
                            oTR = New ToolRecord(dr)
                            lstTR.Add(oTR)
                        Next
                    Catch ex As Exception
                        LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.GetToolsCheckedOutToEmployee: {0}", ex.Message)
                    End Try
                End If
                If oConn.State = ConnectionState.Open Then oConn.Close()
            End Using
            Return lstTR
        End Function
        ''' <summary>
        ''' Loads every tool that has a status row, along with its tag. Failures are logged and
        ''' yield whatever list had been built so far.
        ''' </summary>
        Public Shared Function GetAllTools() As List(Of ToolRecord)
            Dim sql As String
            Dim oDS As DataSet
            Dim oTR As ToolRecord
            Dim lstTR As New List(Of ToolRecord)
            Using oConn As New System.Data.SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                If TorsaTiaCoreService.OpenConnection(oConn) Then
                    Try
                        ' All Tools
                        sql = "SELECT Tools.ToolID, Tools.Description, Tools.SerialNumber, Tools.CatID, Tools.MFRName, Tools.MFRPart, Tools.Model, Tools.Cost, Tools.InServiceDate, Tools.OutServiceDate, " & _
                        "Tools.Capacity, Tools.Category, Tools.Bin, Tools.DedicatedUse, Tools.DedicatedUseDesc, Tools.RecordLastUpdated, Tools.ToolRemoved, " & _
                        "Tools.BaseLocation, Tools.VScanOnChkOut, Tools.VScanOnChkIn, Tools.Consumable, Tools.LastMaintDate, Tools.MaintDueDate, " & _
                        "Tools.MaintInterval, Tools.MaintIntervalUnit, Tools.MaintLocation, Tools.Disposition, Tools.Notes, " & _
                        "ToolStatus.TimeStamp, ToolStatus.EmployeeID, ToolStatus.CurrentStatus, ToolStatus.CurrentZone, " & _
                        "ToolStatus.CurrentWorkGroup, ToolStatus.CurrentWorkOrder, ToolStatus.ExpectedReturnDate, TagAssoc.TagID "

                        ' The INNER JOIN leaves out tools with no ToolStatus row, and the LEFT
                        ' JOIN keeps untagged tools. TagAssoc is not filtered by AssetType here,
                        ' so a tool with two tag rows whose AssetID matches its ToolID appears
                        ' twice in the list.
                        sql &= "FROM ToolStatus " & _
                               "INNER JOIN Tools ON ToolStatus.ToolID = Tools.ToolId " & _
                               "LEFT JOIN TagAssoc ON Tools.ToolID = TagAssoc.AssetID "

                        ' There is no ORDER BY, so the server decides the order of the list.
                        oDS = DA.ExecuteQuery(sql)

                        For Each dr As DataRow In oDS.Tables(0).Rows
                            oTR = New ToolRecord(dr)
                            lstTR.Add(oTR)
                        Next
                    Catch ex As Exception
                        LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.GetToolsCheckedOutToEmployee: {0}", ex.Message)
                    End Try
                End If
                If oConn.State = ConnectionState.Open Then oConn.Close()
            End Using
            Return lstTR
        End Function

        ''' <summary>
        ''' Same columns and joins as GetAllTools, limited to one base location.
        ''' </summary>
        Public Shared Function GetToolsByLocation(pLocation As String) As List(Of ToolRecord)
            Dim sql As String
            Dim oDS As DataSet
            Dim oTR As ToolRecord
            Dim lstTR As New List(Of ToolRecord)
            Using oConn As New System.Data.SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                If TorsaTiaCoreService.OpenConnection(oConn) Then
                    Try
                        sql = "SELECT Tools.ToolID, Tools.Description, Tools.SerialNumber, Tools.CatID, Tools.MFRName, Tools.MFRPart, Tools.Model, Tools.Cost, Tools.InServiceDate, Tools.OutServiceDate, " & _
                        "Tools.Capacity, Tools.Category, Tools.Bin, Tools.DedicatedUse, Tools.DedicatedUseDesc, Tools.RecordLastUpdated, Tools.ToolRemoved, " & _
                        "Tools.BaseLocation, Tools.VScanOnChkOut, Tools.VScanOnChkIn, Tools.Consumable, Tools.LastMaintDate, Tools.MaintDueDate, " & _
                        "Tools.MaintInterval, Tools.MaintIntervalUnit, Tools.MaintLocation, Tools.Disposition, Tools.Notes, " & _
                        "ToolStatus.TimeStamp, ToolStatus.EmployeeID, ToolStatus.CurrentStatus, ToolStatus.CurrentZone, " & _
                        "ToolStatus.CurrentWorkGroup, ToolStatus.CurrentWorkOrder, ToolStatus.ExpectedReturnDate, TagAssoc.TagID "

                        ' Exact match on BaseLocation with single quotes doubled. A Nothing
                        ' location is sent as '', so it matches only an empty BaseLocation, never
                        ' a NULL one.
                        sql &= "FROM ToolStatus " & _
                               "INNER JOIN Tools ON ToolStatus.ToolID = Tools.ToolId " & _
                               "LEFT JOIN TagAssoc ON Tools.ToolID = TagAssoc.AssetID " &
                               "WHERE (Tools.BaseLocation = '" & If(pLocation, "").Replace("'", "''") & "' )"

                        oDS = DA.ExecuteQuery(sql)

                        ' Each row goes through the same DataRow constructor as in GetAllTools. An
                        ' untagged tool at this location still appears, and a tool with several
                        ' tag rows appears once per row.
                        For Each dr As DataRow In oDS.Tables(0).Rows
                            oTR = New ToolRecord(dr)
                            lstTR.Add(oTR)
                        Next
                    Catch ex As Exception
                        LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.GetToolsCheckedOutToEmployee: {0}", ex.Message)
                    End Try
                End If
                If oConn.State = ConnectionState.Open Then oConn.Close()
            End Using
            Return lstTR
        End Function

    End Class
End Class
