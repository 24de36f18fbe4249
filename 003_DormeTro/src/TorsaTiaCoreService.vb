' Gives the rest of the program access to a SQL Server database. A constructor builds the shared
' DataAccess object DA and shows the outcome on the main form's status label. The other methods
' then send SQL text through DA to read and change tool descriptions, tag associations, device
' types, inventory records, work groups, remarks and tool status. Because DA is shared, a
' constructor must succeed before any query method runs, and all instances use the one built last.
' Text values go into the SQL as literals, either with single quotes doubled or through
' StringToInsertValue. Some methods log an error and return False, while others log it and throw a
' wrapping exception.
Imports RenleTro
Imports System.Data.SqlClient
Imports Westwind.Utilities
Imports RenleTro.Logger
Partial Public Class TorsaTiaCoreService


    ''' <summary>
    ''' Shared by every instance. A constructor that succeeds replaces it. One that fails leaves the
    ''' previous value, or Nothing if none was ever built, and a query method then fails inside its
    ''' own Catch.
    ''' </summary>
    Public Shared DA As DataAccess

    ''' <summary>
    ''' Holds the last result read by this instance's query methods, and each read overwrites it.
    ''' </summary>
    Private oDS As DataSet

    ''' <summary>
    ''' This and DBConnectionString are set only by the constructors that take a connection string
    ''' or its parts. The parameterless constructor leaves them as Nothing and the empty string, and
    ''' none of the query methods here read them.
    ''' </summary>
    Public DBConnection As SqlConnection = Nothing

    Public DBConnectionString As String = ""

    Public Shared Event DBConnectionStateChange As ServiceStateChangedDelegate

    ''' <summary>
    ''' The property DBType reads and writes this value, but the constructors pass SqlServer to
    ''' DataAccess directly instead of using it.
    ''' </summary>
    Public Shared mDBType As DataAccess.enumDBType = DataAccess.enumDBType.SqlServer
    Private Shared mCurSqlState As ServiceStatus = New ServiceStatus("Greenleaf_Gardens", False, "")

    Public Sub New()
        MyBase.New()

        Try
            ' This constructor takes its connection string from GetDBSqlConnectionString.
            DA = New DataAccess(DataAccess.enumDBType.SqlServer, GetDBSqlConnectionString(), False)
            ' The label shows Connected whenever the DataAccess constructor returned without
            ' throwing. No query is run to test the link.
            frmMain.tsslDBStatus.Text = "Connected"
            frmMain.tsslDBStatus.BackColor = Color.LimeGreen

        Catch ex As Exception
            ' The error is logged and swallowed, so the instance is still created. The failure
            ' shows only in the red label and the log.
            frmMain.tsslDBStatus.Text = "ERROR"
            frmMain.tsslDBStatus.BackColor = Color.Red
            AppLogger.LogMsg(LogLevel.ERR, "Exception in TorsaTiaCoreService.New: {0}", SystemManager.getFullErrorMessage(ex))
        End Try

    End Sub

    Public Sub New(ByVal CS As String)
        MyBase.New()

        Try
            DA = New DataAccess(DataAccess.enumDBType.SqlServer, CS, False)
            DBConnectionString = CS
            ' SqlConnection only parses the string here and does not open it, so an unreachable
            ' server is not detected in this constructor.
            DBConnection = New SqlConnection(CS)
            frmMain.tsslDBStatus.Text = "Connected"
            frmMain.tsslDBStatus.BackColor = Color.LimeGreen
        Catch ex As Exception
            frmMain.tsslDBStatus.Text = "ERROR"
            frmMain.tsslDBStatus.BackColor = Color.Red
            AppLogger.LogMsg(LogLevel.ERR, "Exception in DBManager.New: {0}", SystemManager.getFullErrorMessage(ex))
        End Try

    End Sub

    Public Sub New(DBServer As String, DBName As String, DBUserID As String, DBPW As String)
        MyBase.New()

        Try
            ' CreateConnectionString is called twice with the same arguments, so DA and
            ' DBConnection get the same string.
            DA = New DataAccess(DataAccess.enumDBType.SqlServer, CreateConnectionString(DBServer, DBName, DBUserID, DBPW), False)
            DBConnectionString = CreateConnectionString(DBServer, DBName, DBUserID, DBPW)
            DBConnection = New SqlConnection(DBConnectionString)
            frmMain.tsslDBStatus.Text = "Connected"
            frmMain.tsslDBStatus.BackColor = Color.LimeGreen
        Catch ex As Exception
            frmMain.tsslDBStatus.Text = "ERROR"
            frmMain.tsslDBStatus.BackColor = Color.Red
            AppLogger.LogMsg(LogLevel.ERR, "Exception in DBManager.New: {0}", SystemManager.getFullErrorMessage(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Arguments are joined into the string as they are, with no quoting. For example, with Windows
    ''' authentication on, server srv and database Tools give Data Source=srv;Initial
    ''' Catalog=Tools;Integrated Security=SSPI, and UID and PW are ignored.
    ''' </summary>
    Public Shared Function CreateConnectionString(ServerName As String, DB As String, UID As String, PW As String) As String

        Dim ConnectionString As String = ""
        ' The configuration is read on each call, so a changed setting affects the next string
        ' built.
        If App.Configuration.DBSecurityUseWindowAuth Then
            ConnectionString = "Data Source=" & ServerName & ";Initial Catalog=" & DB & ";Integrated Security=SSPI"
        Else
            ConnectionString = "Data Source=" & ServerName & ";Initial Catalog=" & DB & ";Persist Security Info=True;User ID=" & UID & ";Password=" & PW
        End If
        Return ConnectionString

    End Function

    Public Shared Property DBType() As DataAccess.enumDBType
        Get
            Return mDBType
        End Get
        Set(ByVal value As DataAccess.enumDBType)
            mDBType = value
        End Set
    End Property

    Public Function SaveToolDescriptions(TDs As List(Of String)) As Boolean

        Dim sCmdText As String = ""
        Dim NumErrors As Integer = 0

        Try

            ' Every row is deleted before the inserts, in one transaction on one connection. It is
            ' committed only when every insert succeeded, so a failing insert keeps the old rows.
            ' An empty list empties the table and returns True.
            Using cn As New SqlConnection(DA.ConnectionString)
                cn.Open()
                ' Both commands must be given tx, because SqlClient will not run a command on a
                ' connection with a pending transaction unless the command is enlisted in it.
                Using tx As SqlTransaction = cn.BeginTransaction()
                    sCmdText = "Delete from ToolDescriptionList"

                    ' The row count of the delete is not checked, so an already empty table is
                    ' fine.
                    Call New SqlCommand(sCmdText, cn, tx).ExecuteNonQuery()

                    For Each TD In TDs
                        ' The result of StringToInsertValue goes between the parentheses as is, so
                        ' it must carry its own quoting. It is called with 150 as its second
                        ' argument.
                        sCmdText = "Insert Into ToolDescriptionList (ToolDescription) Values (" & StringToInsertValue(TD, 150, False) & ")"

                        ' A failing row is counted instead of ending the loop, so the later rows
                        ' still run and the message reports the total number of failures.
                        Try
                            If New SqlCommand(sCmdText, cn, tx).ExecuteNonQuery() <> 1 Then
                                NumErrors = NumErrors + 1
                            End If
                        Catch e2 As Exception
                            NumErrors = NumErrors + 1
                        End Try
                    Next

                    If NumErrors > 0 Then
                        ' Leaving the Using uncommitted rolls the transaction back. The outer Catch
                        ' also catches this exception, so it is logged and rethrown wrapped. The
                        ' method returns True or throws; it never returns False.
                        Throw New Exception("There were " & NumErrors.ToString & " errors adding Tool Descriptions")
                    End If
                    tx.Commit()
                End Using
            End Using

        Catch ex As Exception
            ' The log entry and the rethrown message both name the running method, which is taken
            ' from a new stack frame.
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Edited chooses the source: True reads the saved list in ToolDescriptionList, and False reads
    ''' the Description column of Tools.
    ''' </summary>
    Public Function GetAllToolDescriptions(Edited As Boolean) As AutoCompleteStringCollection

        Dim sCmdText As String = ""
        Dim tDescriptions As New AutoCompleteStringCollection
        Dim sTD As String = ""

        Try
            If Edited Then
                ' Distinct is applied by the database before the cleanup below, so two values that
                ' differ only by a leading quote or by trailing spaces both appear in the result.
                sCmdText = "Select Distinct ToolDescription from ToolDescriptionList"
            Else
                sCmdText = "Select Distinct Description from Tools"
            End If

            oDS = DA.ExecuteQuery(sCmdText)

            For Each row As DataRow In oDS.Tables(0).Rows
                If Edited Then
                    ' A null column becomes an empty string through ToString, and that empty
                    ' string is added.
                    sTD = row.Item("ToolDescription").ToString
                Else
                    sTD = row.Item("Description").ToString
                End If
                ' Only one leading double quote is removed, and a closing one stays. For example,
                ' the stored text "Drill bit followed by two spaces becomes Drill bit, but leading
                ' spaces are kept.
                If sTD.StartsWith("""") Then
                    sTD = sTD.Substring(1)
                End If
                sTD = sTD.TrimEnd()
                tDescriptions.Add(sTD)
            Next

            Return tDescriptions

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)

        End Try


    End Function


    ''' <summary>
    ''' With no match or on any error the method returns False. TagAssoc is cleared first, so it is
    ''' Nothing in those cases. When several rows share the TagId, only the first is used.
    ''' </summary>
    Public Function LookupTagAssocByTagId(TagId As String, ByRef TagAssoc As TagAssocRecord) As Boolean

        TagAssoc = Nothing

        Try
            ' Single quotes are doubled so the value stays inside the SQL literal, as A'1 becomes
            ' 'A''1'.
            Dim sCmdText As String = String.Format("SELECT AssetType, AssetId FROM TagAssoc WHERE (TagId = '{0}')", Replace(TagId, "'", "''"))
            oDS = DA.ExecuteQuery(sCmdText)
            Try

                If oDS.Tables(0).Rows.Count > 0 Then
                    TagAssoc = New TagAssocRecord
                    TagAssoc.TagId = TagId
                    ' If a cast here throws, the inner Catch logs it and the method returns False,
                    ' but TagAssoc keeps the partly filled record.
                    TagAssoc.AssetType = CType(oDS.Tables(0).Rows(0).Item("AssetType"), Char)
                    TagAssoc.AssetId = CType(oDS.Tables(0).Rows(0).Item("AssetId"), String)
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.LookupTagAssocByTagId: {0}", ex.Message)
            End Try

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.SelectTagAssocByTagId: {0}", ex.Message)
        End Try

        Return False

    End Function

    Public Function DeleteTagAssocByTagId(TagId As String) As Boolean

        Try
            Dim sCmdText As String = String.Format("DELETE FROM TagAssoc WHERE TagId = '{0}'", Replace(TagId, "'", "''"))
            ' Returns True only when exactly one row was deleted. No match gives False, and so do
            ' several matches, even though those rows are gone.
            Return (DA.ExecuteNonQuery(sCmdText) = 1)
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.DeleteTagAssocByTagId: {0}", ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' DeviceTypeList is replaced with an empty list first, so the caller gets a list, not Nothing,
    ''' even when False is returned. A row whose DeviceTypeRecord cannot be built is logged and left
    ''' out, and the method still returns True.
    ''' </summary>
    Public Function GetDeviceTypes(ByRef DeviceTypeList As List(Of DeviceTypeRecord)) As Boolean

        DeviceTypeList = New List(Of DeviceTypeRecord)

        Try
            Dim oDeviceType As DeviceTypeRecord
            Dim sCmdText As String = String.Format("Select * from DeviceTypes")

            oDS = DA.ExecuteQuery(sCmdText)

            Try
                For Each row As DataRow In oDS.Tables(0).Rows
                    Try
                        oDeviceType = New DeviceTypeRecord(row)
                        DeviceTypeList.Add(oDeviceType)

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.ERR, "Globals:  Exception in TorsaTiaCoreService.GetDeviceTypes: {0}", ex.Message)
                    End Try
                Next
                Return True

            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.ERR, "Globals:  Exception in TorsaTiaCoreService.GetDeviceTypes: {0}", ex.Message)
            End Try

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ERR, "Globals:  Exception in TorsaTiaCoreService.GetDeviceTypes: {0}", ex.Message)
        End Try

        Return False

    End Function

    Public Function GetDeviceTypes(pDevType As String, ByRef DeviceTypeList As List(Of DeviceTypeRecord)) As Boolean

        DeviceTypeList = New List(Of DeviceTypeRecord)

        Try
            Dim oDeviceType As DeviceTypeRecord
            ' Works like the overload above, limited to rows whose DeviceType equals pDevType.
            Dim sCmdText As String = String.Format("Select * from DeviceTypes Where DeviceType = '{0}'", Replace(pDevType, "'", "''"))

            oDS = DA.ExecuteQuery(sCmdText)

            Try
                For Each row As DataRow In oDS.Tables(0).Rows
                    Try
                        oDeviceType = New DeviceTypeRecord(row)
                        DeviceTypeList.Add(oDeviceType)

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.ERR, "Globals:  Exception in TorsaTiaCoreService.GetDeviceTypes: {0}", ex.Message)
                    End Try
                Next
                Return True

            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.ERR, "Globals:  Exception in TorsaTiaCoreService.GetDeviceTypes: {0}", ex.Message)
            End Try

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ERR, "Globals:  Exception in TorsaTiaCoreService.GetDeviceTypes: {0}", ex.Message)
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Returns Nothing when the query yields no rows or other than one table, so callers must check
    ''' for Nothing. Query errors are logged and rethrown wrapped.
    ''' </summary>
    Public Function Get_InventoryMaster_All() As DataTable

        Dim DS As DataSet = Nothing
        Dim DT As DataTable = Nothing

        Try

            Dim sCmdText As String = "Select distinct InventoryID from InventoryMaster ORDER BY InventoryID DESC"
            DS = DA.ExecuteQuery(sCmdText)
            If DS.Tables.Count = 1 AndAlso DS.Tables(0).Rows.Count > 0 Then DT = DS.Tables(0)

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error in {0}.{1}().{2}", "TorsaTiaCoreService", "Get_InventoryMaster_All", ex.ToString)
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)
        End Try

        Return DT

    End Function

    Public Function InsertInventoryMaster(InvID As String, CreatedBy As String, Location As String) As Boolean

        Dim sCmdText As String = ""

        Try

            ' The date is sent as text in DateToInsertValue's fixed pattern, whatever the current
            ' culture.
            sCmdText = "Insert Into InventoryMaster (InventoryID, InventoryDate, InventoriedBy, Location) VALUES ('" & Replace(InvID, "'", "''") & "', " & DateToInsertValue(Now) & ", '" & Replace(CreatedBy, "'", "''") & "', '" & Replace(Location, "'", "''") & "')"

            ' Returns True only for exactly one inserted row. Errors are rethrown wrapped, so
            ' False comes only from an unexpected row count.
            Return (DA.ExecuteNonQuery(sCmdText) = 1)

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error inserting Inventory Master:  {0}", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)

        End Try

    End Function

    Public Function InsertInventoryDetail(TagID As String, InventoryID As String, ItemID As String) As Boolean

        Dim sCmdText As String = ""

        Try

            ' All three values have their single quotes doubled. The row-count rule and the error
            ' handling match InsertInventoryMaster.
            sCmdText = "Insert Into InventoryDetail (TagID, InventoryID, ItemID) Values ('" & Replace(TagID, "'", "''") & "', '" & Replace(InventoryID, "'", "''") & "', '" & Replace(ItemID, "'", "''") & "')"

            Return (DA.ExecuteNonQuery(sCmdText) = 1)

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error inserting Inventory Detail:  {0}", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)

        End Try


    End Function

    ''' <summary>
    ''' The list is reset first, so it is empty on failure. A row whose WorkGroup cannot be cast to
    ''' String, such as a null, is logged and skipped, and the call still returns True.
    ''' </summary>
    Public Function GetWorkGroups(InZone As String, ByRef WorkGrouplist As List(Of String)) As Boolean

        Dim sCmdText As String = ""
        WorkGrouplist = New List(Of String)

        Try

            sCmdText = "SELECT * FROM WorkGroups Where Zone = '" & Replace(InZone, "'", "''") & "'"
            oDS = DA.ExecuteQuery(sCmdText)

            Try
                For Each row As DataRow In oDS.Tables(0).Rows
                    Try

                        WorkGrouplist.Add(CType(row.Item("WorkGroup"), String))

                    Catch ex As Exception

                        AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.WorkGroups: {0}", ex.Message)

                    End Try
                Next
                Return True

            Catch ex As Exception

                AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.WorkGroups: {0}", ex.Message)

            End Try

        Catch ex As Exception

            AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.WorkGroups: {0}", ex.Message)

        End Try

        Return False

    End Function

    Public Function InsertWorkGroup(WorkGroup As String, Zone As String) As Boolean

        Dim sCmdText As String = ""

        Try

            ' Both values go through StringToInsertValue with 50 as the second argument and differ
            ' only in the third. Unlike the remark and inventory inserts, an error here returns
            ' False instead of throwing.
            sCmdText = "Insert Into WorkGroups (WorkGroup, Zone) Values (" & StringToInsertValue(WorkGroup, 50, False) & ", " & StringToInsertValue(Zone, 50, True) & ")"

            Return (DA.ExecuteNonQuery(sCmdText) = 1)

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.InsertWorkGroup: {0}", ex.Message)

        End Try

        Return False

    End Function

    Public Function DeleteWorkGroup(WorkGroup As String) As Boolean

        Try

            ' Replacing only when a quote is present gives the same text as always replacing. A
            ' Nothing argument throws here, and the Catch turns that into False.
            If WorkGroup.Contains("'") Then WorkGroup = WorkGroup.Replace("'", "''")
            Dim sCmdText As String = String.Format("DELETE FROM WorkGroups WHERE WorkGroup = '{0}'", WorkGroup)
            ' Same rule as DeleteTagAssocByTagId: only exactly one deleted row gives True.
            Return (DA.ExecuteNonQuery(sCmdText) = 1)

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.DeleteWorkGroup: {0}", ex.Message)
        End Try

        Return False

    End Function

    Public Function GetAllRemarks() As List(Of String)

        Dim RemarkList As New List(Of String)

        Try
            ' There is no per-row Catch, so one RemarkText that cannot be cast to String, such as
            ' a null, makes the whole call throw.
            oDS = DA.ExecuteQuery("Select * from Remarks")

            For Each row As DataRow In oDS.Tables(0).Rows
                RemarkList.Add(CType(row.Item("RemarkText"), String))
            Next

            Return RemarkList

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)

        End Try

    End Function

    Public Function InsertRemark(Remark As String) As Boolean

        Dim sCmdText As String = ""

        Try

            ' StringToInsertValue is called with 250 as its second argument, and its result is
            ' placed between the parentheses unquoted.
            sCmdText = "Insert into Remarks (RemarkText) Values (" & StringToInsertValue(Remark, 250, False) & ")"

            If DA.ExecuteNonQuery(sCmdText) = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)

        End Try

    End Function

    Public Function RemoveRemark(Remark As String) As Boolean

        Try

            ' Matches the whole text exactly. If the same remark is stored twice, both rows are
            ' deleted and the method returns False, because the row count is not 1.
            Dim sCmdText As String = "Delete from Remarks Where RemarkText = '" & Replace(Remark, "'", "''") & "'"

            If DA.ExecuteNonQuery(sCmdText) = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.WARN, "Error in " & New StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New StackFrame().GetMethod().Name & "().", ex)

        End Try

    End Function

    Public Function GetToolStatus(ToolID As String) As ToolRecord.ToolStatus

        Dim sCmdText As String
        ' This local hides the oDS field, so reading a status leaves the field's last result
        ' untouched.
        Dim oDS As DataSet
        Dim SelectedStatus = ToolRecord.ToolStatus.UnKnown

        Try

            sCmdText = "Select CurrentStatus from ToolStatus where ToolID = '" & Replace(ToolID, "'", "''") & "'"

            oDS = DA.ExecuteQuery(sCmdText)

            If oDS.Tables(0).Rows.Count > 0 Then
                ' Only the first column of the first row is read. A null reads as an empty string
                ' and maps to UnKnown.
                Dim ss As String = oDS.Tables(0).Rows(0).Item(0).ToString
                Select Case ss
                    Case "I"
                        SelectedStatus = ToolRecord.ToolStatus.CheckedIn
                    Case "O"
                        SelectedStatus = ToolRecord.ToolStatus.CheckedOut
                    Case Else
                        SelectedStatus = ToolRecord.ToolStatus.UnKnown
                End Select
            End If

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.ERR, "Globals: Exception in TorsaTiaCoreService.GetToolStatus: {0}", ex.Message)

        End Try

        Return SelectedStatus

    End Function

End Class
