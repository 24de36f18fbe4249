Imports System.Data.SqlClient
Imports System.Math
Imports RenleTro
Imports RenleTro.Logger

Partial Public Class TorsaTiaCoreService


#Region "Methods Involved in Maintenance Custom Functionality"
    ''' <summary>
    ''' Converts the tool's status to a one-letter code, then writes it to ToolStatus. If a row for
    ''' the ToolID already exists it is updated; otherwise a new row is inserted. The result is the
    ''' row count from DA.ExecuteNonQuery. Any exception, whether in the lookup or in the write, is
    ''' logged and gives 0, so callers must treat 0 as failure.
    ''' </summary>
    Public Shared Function UpdateToolStatus(ByVal tool As ToolRecord, ByVal EID As String, ByVal CZ As String, ByVal CWO As String, Optional ByVal RtrnDte As Date = #1/1/1900#) As Integer
        Dim sql As String
        Dim status As String

        ' ToolRecord.SetToolValues decodes the same letters: "I" reads back as CheckedIn and "O"
        ' as CheckedOut. Every other letter reads as UnKnown, so UnKnown and Case Else both write
        ' "U".
        Select Case tool.Tool_Status
            Case TorsaTiaCoreService.ToolRecord.ToolStatus.CheckedIn
                status = "I"
            Case TorsaTiaCoreService.ToolRecord.ToolStatus.CheckedOut
                status = "O"
            Case TorsaTiaCoreService.ToolRecord.ToolStatus.UnKnown
                status = "U"
            Case Else
                status = "U"
        End Select
        Try
            ' Single quotes in the ID are doubled so the value stays inside one SQL literal. For
            ' example, T'1 is sent as 'T''1'.
            sql = "Select ToolID from ToolStatus where ToolID = '" & Replace(tool.ToolId, "'", "''") & "'"
            ' Any existing row, even more than one, takes the Update branch, which rewrites every
            ' row with this ToolID. Only a count of zero leads to the Insert.
            If DA.ExecuteQuery(sql).Tables(0).Rows.Count > 0 Then
                'An entry already exists for the tool. We need to update it.
                sql = "Update ToolStatus Set ToolID = '" & Replace(tool.ToolId, "'", "''") & "', TimeStamp = " & DateToInsertValue(Now.ToString) & ", EmployeeID = '" & Replace(EID, "'", "''") & "', CurrentStatus = '" & status & "', CurrentZone = '" & Replace(CZ, "'", "''") & "', CurrentWorkOrder = '" & Replace(CWO, "'", "''") & "', ExpectedReturnDate = " & DateToInsertValue(tool.ExpectedReturnDate, "MM/dd/yyyy") & " Where ToolID = '" & Replace(tool.ToolId, "'", "''") & "'"
            Else
                'There is no entry in the ToolStatus table for this tool. We have to create it.
                sql = String.Format("Insert into ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder, ExpectedReturnDate ) Values ( {0}, {1}, {2}, {3}, {4}, {5}, {6}, {7}, {8} )",
                     StringToInsertValue(tool.ToolId, 50, False), DateToInsertValue(Now), StringToInsertValue(EID, 50, True),
                     CharToInsertValue(status, True), StringToInsertValue(CZ, 50, True), StringToInsertValue("", 50, True),
                     IntegerToInsertValue(0), StringToInsertValue(CWO, 50, True), DateToInsertValue(tool.ExpectedReturnDate, "MM/dd/yyyy"))
            End If
            ' On the update path, values are quote-doubled but not shortened, TimeStamp is Now,
            ' and the return date keeps only the day (MM/dd/yyyy). On the insert path, text goes
            ' through StringToInsertValue with a 50-character cap, CurrentWorkGroup is written
            ' empty and Quantity is 0.
            Return DA.ExecuteNonQuery(sql)
        Catch ex As Exception
            ' Logged at Fatal level and not rethrown. The 0 returned looks the same as "no rows
            ' changed".
            AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.UpdateToolStatus: {0}", ex.Message)
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Builds a quoted SQL text literal in three steps: cut to MaxLength, double every quote, then
    ''' wrap in quotes. For example, AB'CD with MaxLength 3 becomes AB', then AB'', then 'AB'''.
    ''' Cutting first keeps the stored value within MaxLength, even though the SQL text is longer. A
    ''' Nothing value gives '' when AllowNulls is True and the keyword NULL when it is False. An
    ''' empty string gives ''.
    ''' </summary>
    Public Shared Function StringToInsertValue(ByVal StrVal As String, ByVal MaxLength As Integer, ByVal AllowNulls As Boolean) As String
        Dim ReturnVal As String = "''"
        Try
            If StrVal IsNot Nothing Then
                If StrVal.Length > MaxLength Then
                    StrVal = StrVal.Substring(0, MaxLength)
                End If
                ' InStr is 1-based and returns 0 when there is no quote, so Replace runs only when
                ' a quote is present.
                If InStr(StrVal, Chr(39)) > 0 Then
                    StrVal = Replace(StrVal, Chr(39), Chr(39) & Chr(39))
                End If
                ReturnVal = Chr(39) & StrVal & Chr(39)
            Else
                If AllowNulls Then
                    ReturnVal = "''"
                Else
                    ReturnVal = "NULL"
                End If
            End If
            Return ReturnVal
        Catch ex As Exception
            Return StrVal
        End Try
    End Function

    ''' <summary>
    ''' Numbers go into the SQL bare, without quotes.
    ''' </summary>
    Public Shared Function IntegerToInsertValue(ByVal IntVal As Integer) As String
        Return IntVal.ToString
    End Function

    ''' <summary>
    ''' Quotes one character for SQL. The default Char value (code 0) counts as missing and follows
    ''' the same AllowNulls rule as StringToInsertValue: True gives '' and False gives NULL.
    ''' </summary>
    Public Shared Function CharToInsertValue(ByVal CharVal As Char, ByVal AllowNulls As Boolean) As String
        Dim ReturnVal As String = "''"
        If CharVal <> ChrW(0) Then
            ReturnVal = Chr(39) & CharVal & Chr(39)
        Else
            If AllowNulls Then
                ReturnVal = "''"
            Else
                ReturnVal = "NULL"
            End If
        End If
        Return ReturnVal
    End Function

    ''' <summary>
    ''' Uses the invariant culture, so the separators are always / and : whatever the machine's
    ''' regional settings, and wraps the text in single quotes. In the default format, yyy prints
    ''' the year with at least three digits, so a four-digit year appears in full, and HH is a
    ''' 24-hour clock. Callers that pass MM/dd/yyyy drop the time of day.
    ''' </summary>
    Public Shared Function DateToInsertValue(ByVal DateVal As DateTime, Optional ByVal DateFmt As String = "MM/dd/yyy HH:mm:ss") As String
        Return Chr(39) & DateVal.ToString(DateFmt, System.Globalization.CultureInfo.InvariantCulture) & Chr(39)
    End Function

    ''' <summary>
    ''' Adds one UserActivity row holding the employee's first and last name joined by a space,
    ''' their ID, the current time and ActionCode. Returns True only when exactly one row is
    ''' reported. Unlike most methods here, a failure is logged and then rethrown, wrapped in an
    ''' exception that names this method.
    ''' </summary>
    Public Function InsertUserLogin(ByVal empRec As EmployeeRecord, ByVal ActionCode As String) As Boolean
        Dim SqlQuery As String = ""
        Try


            SqlQuery = "Insert Into UserActivity (UserName, UserID, TimeStamp, ActionCode) Values ('" & _
                Replace(empRec.FirstName & " " & empRec.LastName, "'", "''") & "', '" & _
                Replace(empRec.EmployeeId, "'", "''") & "', " & _
                DateToInsertValue(Now) & ", '" & _
                Replace(ActionCode, "'", "''") & "')"

            If DA.ExecuteNonQuery(SqlQuery) = 1 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' New StackFrame() with no arguments describes the current frame, so GetMethod().Name
            ' gives this method's own name for both the log entry and the rethrown message.
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in " & New System.Diagnostics.StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))
            Throw New Exception("Error in " & New System.Diagnostics.StackFrame().GetMethod().Name & "().", ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs three deletes one after another with no transaction. If one throws, the tables already
    ''' emptied stay empty, the rest are skipped and the method returns False. Row counts are not
    ''' checked, so True only means that none of the deletes threw.
    ''' </summary>
    Public Function DeleteEverythingForTools() As Boolean
        'This is an admin Function. It deletes everything from the Tools, TagAssoc as well as the Activity Log
        Dim SqlQuery As String = ""
        Try

            SqlQuery = "Delete from Tools"
            DA.ExecuteNonQuery(SqlQuery)

            SqlQuery = "Delete from TagAssoc"
            DA.ExecuteNonQuery(SqlQuery)

            SqlQuery = "Delete from ActivityLog"
            DA.ExecuteNonQuery(SqlQuery)

            Return True
        Catch ex As Exception
            Application.DoEvents()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Builds an ID from the current local time to the millisecond: 17 fixed-width digits, year
    ''' first, so IDs compare by time as text. A random five-digit suffix follows. Random.Next
    ''' excludes its upper bound, so the suffix runs from 10000 to 99998, and a four-digit year
    ''' gives 22 characters in all.
    ''' </summary>
    Public Function EncodeInventoryID() As String
        Dim RandNum As New Random
        Dim Rnd As Integer = RandNum.Next(10000, 99999)
        Return Format(Now, "yyyyMMddHHmmssfff") & Rnd.ToString
    End Function

    Public Function GetIdentityValue() As Integer
        Dim SqlQuery As String = "Select @@IDENTITY as IdentValue"
        Return DA.executeScalar(SqlQuery)

    End Function

    ''' <summary>
    ''' Opens the caller's connection and reports success only when its State is then Open. The
    ''' caller keeps ownership and must close or dispose it. An exception is not passed on: its
    ''' message is copied to ErrMsg, logged, and the result is False.
    ''' </summary>
    Friend Shared Function OpenConnection(ByVal Conn As SqlConnection, Optional ByRef ErrMsg As String = "") As Boolean
        Dim Result As Boolean = False
        Try
            Conn.Open()
            Result = (Conn.State = ConnectionState.Open)
        Catch ex As Exception
            Result = False
            ErrMsg = ex.Message
            AppLogger.LogMsg(LogLevel.Error, "TorsaTiaCoreService.OpenConnection - Exception: {0}", ex.Message)
        End Try
        ' Only connections whose Database equals App.Configuration.DBServerName update the shared
        ' mCurSqlState. After a successful open, ErrMsg still holds the caller's value (empty by
        ' default), so the stored message is cleared.
        If Conn.Database = App.Configuration.DBServerName Then
            SetSqlState(mCurSqlState, Result, ErrMsg)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Always stores the message, but raises DBConnectionStateChange only when the open flag
    ''' actually changes, so repeated successful opens fire no further events. The trace line is
    ''' written before the update, so it shows the previous IsOpen value.
    ''' </summary>
    Private Shared Sub SetSqlState(ByVal Service As ServiceStatus, ByVal IsOpen As Boolean, ByVal ErrMsg As String)
        Service.ErrMsg = ErrMsg
        AppLogger.LogMsg(LogLevel.Trace, "TorsaTiaCoreService.SetSqlState: Name: {0},  State: {1},  IsOpen: {2} ", Service.ServiceName, Service.state.ToString, Service.IsOpen.ToString)
        If Service.IsOpen <> IsOpen Then
            Service.IsOpen = IsOpen
            RaiseEvent DBConnectionStateChange(Service)
        End If
    End Sub

#End Region


#Region "BaseDBCmds Class"
    ''' <summary>
    ''' Holds a connection string plus instance copies of the SQL literal helpers. Each helper
    ''' follows the same rules as the shared method of the same name in TorsaTiaCoreService.
    ''' </summary>
    Public Class BaseDBCmds
        Public DBConnString As String = String.Empty
        Public Sub New(ByVal pDBConnStr As String)
            DBConnString = pDBConnStr
        End Sub

        ''' <summary>
        ''' Without an argument, the connection string comes from
        ''' App.Configuration.SQLConnectionString.
        ''' </summary>
        Public Sub New()
            DBConnString = App.Configuration.SQLConnectionString
        End Sub

        ''' <summary>
        ''' Same rules as the shared version: cut to MaxLength, double quotes, wrap in quotes.
        ''' Nothing gives '' when AllowNulls is True and NULL when it is False.
        ''' </summary>
        Public Function StringToInsertValue(ByVal StrVal As String, ByVal MaxLength As Integer, ByVal AllowNulls As Boolean) As String
            Dim ReturnVal As String = "''"
            Try
                If StrVal IsNot Nothing Then
                    If StrVal.Length > MaxLength Then
                        StrVal = StrVal.Substring(0, MaxLength)
                    End If
                    If InStr(StrVal, Chr(39)) > 0 Then
                        StrVal = Replace(StrVal, Chr(39), Chr(39) & Chr(39))
                    End If
                    ReturnVal = Chr(39) & StrVal & Chr(39)
                Else
                    If AllowNulls Then
                        ReturnVal = "''"
                    Else
                        ReturnVal = "NULL"
                    End If
                End If
                Return ReturnVal
            Catch ex As Exception
                Return StrVal
            End Try
        End Function

        Public Function IntegerToInsertValue(ByVal IntVal As Integer) As String
            Return IntVal.ToString
        End Function

        ''' <summary>
        ''' As in the shared version, code 0 counts as missing.
        ''' </summary>
        Public Function CharToInsertValue(ByVal CharVal As Char, ByVal AllowNulls As Boolean) As String
            Dim ReturnVal As String = "''"
            If CharVal <> ChrW(0) Then
                ReturnVal = Chr(39) & CharVal & Chr(39)
            Else
                If AllowNulls Then
                    ReturnVal = "''"
                Else
                    ReturnVal = "NULL"
                End If
            End If
            Return ReturnVal
        End Function

        ''' <summary>
        ''' Invariant-culture date in single quotes, with the same default format as the shared
        ''' helper.
        ''' </summary>
        Public Function DateToInsertValue(ByVal DateVal As DateTime, Optional ByVal DateFmt As String = "MM/dd/yyy HH:mm:ss") As String
            Return Chr(39) & DateVal.ToString(DateFmt, System.Globalization.CultureInfo.InvariantCulture) & Chr(39)
        End Function

    End Class
#End Region


    Partial Public Class EmployeeRecord
        Public EmployeeId As String
        Public LastName As String
        Public FirstName As String
        Public TagID As String
        Public BadgePhotoBytes As Byte()
        ''' <summary>
        ''' CurrentZone and CurrentWorkGroup start as empty strings rather than Nothing, and no
        ''' method shown here fills them.
        ''' </summary>
        Public CurrentZone As String = ""
        Public CurrentWorkGroup As String = ""
        Private _BadgePhotoImage As Image
        ''' <summary>
        ''' Backing fields for EmployeeSecurity and Active. The property setters write them and can
        ''' also switch on Administrator and IsActive.
        ''' </summary>
        Private mEmployeeSecurity As Integer = 0
        Private mActive As Integer = 0

        ''' <summary>
        ''' Set directly by callers or switched on by the EmployeeSecurity and Active setters. Those
        ''' setters never switch them off, so once True they stay True unless assigned directly.
        ''' </summary>
        Public Administrator As Boolean
        Public IsActive As Boolean

        ''' <summary>
        ''' One DataSet shared by every EmployeeRecord and by every call of CheckAdminPassword,
        ''' LookupEmployeeById and GetEmployeeInfo. Each query result replaces the previous one.
        ''' </summary>
        Private Shared oDS As System.Data.DataSet

        Public Sub New()
        End Sub


        ''' <summary>
        ''' Sets the flags directly while EmployeeSecurity and Active stay at 0. Items and ToString
        ''' therefore show Admin and IsActive, but the numeric properties do not.
        ''' </summary>
        Public Sub New(ByVal EmployeeId As String, ByVal LastName As String, ByVal FirstName As String, ByVal TagID As String, ByVal Admin As Boolean, ByVal IsActive As Boolean)
            Me.EmployeeId = EmployeeId
            Me.LastName = LastName
            Me.FirstName = FirstName
            Me.TagID = TagID
            Me.Administrator = Admin
            Me.IsActive = IsActive
        End Sub

        ''' <summary>
        ''' Fills a record from an Employees row. EmployeeID, LastName and FirstName have no null
        ''' checks. Any error, such as a missing column or a null name, is logged, and the record
        ''' keeps whatever fields were set before the failure.
        ''' </summary>
        Public Sub New(ByVal EmpDataRow As DataRow)
            Try
                Me.EmployeeId = EmpDataRow.Item("EmployeeID")
                Me.LastName = EmpDataRow.Item("LastName")
                Me.FirstName = EmpDataRow.Item("FirstName")
                If EmpDataRow.IsNull("TagID") Then
                    Me.TagID = ""
                Else
                    Me.TagID = EmpDataRow.Item("TagID")
                End If
                ' A null security level counts as 0, which leaves Administrator False. Any level
                ' above 0 makes the employee an administrator.
                If EmpDataRow.IsNull("EmployeeSecurity") Then
                    Me.EmployeeSecurity = 0
                Else
                    Me.EmployeeSecurity = CInt(EmpDataRow.Item("EmployeeSecurity"))
                End If
                If mEmployeeSecurity > 0 Then
                    Me.Administrator = True
                End If
                ' A null Active leaves mActive at 0, so IsActive stays False.
                If Not EmpDataRow.IsNull("Active") Then
                    Me.Active = CInt(EmpDataRow.Item("Active"))
                End If
                If mActive > 0 Then
                    Me.IsActive = True
                End If

            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.Error, "Error in _Objects.EmployeeRecord.New(EmpDataRow):  Error={0}", ex.ToString)
            End Try
        End Sub

        ''' <summary>
        ''' First name, a space, then last name; InsertUserLogin and GetFirstLastName build the same
        ''' form.
        ''' </summary>
        Public ReadOnly Property FullName() As String
            Get
                Return Me.FirstName & " " & Me.LastName
            End Get
        End Property

        ''' <summary>
        ''' Last name, then a comma and space, then first name.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Return Me.LastName & ", " & Me.FirstName
            End Get
        End Property

        ''' <summary>
        ''' Five strings in a fixed order: ID, last name, first name, then Administrator and
        ''' IsActive as "True" or "False". TagID is not included.
        ''' </summary>
        Public ReadOnly Property Items() As String()
            Get
                Dim Result As String() = {Me.EmployeeId, Me.LastName, Me.FirstName, _
                    Me.Administrator.ToString(), Me.IsActive.ToString()}
                Return Result
            End Get
        End Property

        ''' <summary>
        ''' A value above 0 also sets Administrator to True. A value of 0 or below leaves
        ''' Administrator as it was.
        ''' </summary>
        Public Property EmployeeSecurity() As Integer
            Get
                Return mEmployeeSecurity
            End Get
            Set(ByVal value As Integer)
                mEmployeeSecurity = value
                If value > 0 Then
                    Administrator = True
                End If

            End Set
        End Property

        ''' <summary>
        ''' A value above 0 also sets IsActive to True. A value of 0 or below leaves IsActive
        ''' unchanged, so setting Active to 0 does not mark an active record inactive.
        ''' </summary>
        Public Property Active() As Integer
            Get
                Return mActive
            End Get
            Set(ByVal value As Integer)
                mActive = value
                If value > 0 Then
                    IsActive = True
                End If
            End Set
        End Property

        ''' <summary>
        ''' Joins Items inside braces, for example { id, last, first, True, False }.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "{ " & String.Join(", ", Items) & " }"
        End Function


        ''' <summary>
        ''' Returns True when at least one employee has EmployeeSecurity above 0. The local
        ''' connection is opened only as a reachability check, which also updates the shared SQL
        ''' state through OpenConnection; DA runs the count itself. If the connection does not open,
        ''' no query runs and the result is False.
        ''' </summary>
        Public Shared Function AdminIsPresent() As Boolean
            Dim Result As Boolean = False
            Dim sql1 As String = ""
            Dim cnt As Integer = 0

            Using m_sqlConn1 As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                If OpenConnection(m_sqlConn1) Then

                    Try
                        ' The scalar is held as text and accepted only if IsNumeric. A non-numeric
                        ' or empty result counts as no administrators.
                        sql1 = DA.executeScalar("Select count(*) as AdminCnt from Employees WHERE EmployeeSecurity > 0")

                        If IsNumeric(sql1) Then
                            cnt = CInt(sql1)
                        End If

                        If cnt > 0 Then
                            Result = True
                        End If

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in EmployeeRecord.AdminIsPresent: {0}", SystemManager.getFullErrorMessage(ex))
                    End Try

                End If

                If m_sqlConn1.State = ConnectionState.Open Then
                    m_sqlConn1.Close()
                End If

            End Using

            Return Result

        End Function

        ''' <summary>
        ''' Checks only that the given ID belongs to exactly one employee with EmployeeSecurity
        ''' above 0; no password is read. Zero matches, several matches, a failed connection or an
        ''' exception all give False.
        ''' </summary>
        Public Shared Function CheckAdminPassword(ByVal EmployeeID As String) As Boolean
            Dim Result As Boolean = False
            Dim SqlCmd As String
            Dim recCnt As Integer

            Using sqlConn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())

                If OpenConnection(sqlConn) Then

                    Try
                        SqlCmd = String.Format("Select EmployeeID from Employees WHERE (EmployeeId = '{0}') AND (EmployeeSecurity > 0)", Replace(EmployeeID, "'", "''"))

                        oDS = DA.ExecuteQuery(SqlCmd)

                        recCnt = oDS.Tables(0).Rows.Count

                        If recCnt = 1 Then
                            Result = True
                        ElseIf recCnt > 1 Then
                            'ERROR SHOULD NOT BE MORE THAN 1
                            Result = False
                        ElseIf recCnt = 0 Then
                            Result = False
                        End If

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in EmployeeRecord.AdminIsPresent: {0}", SystemManager.getFullErrorMessage(ex))

                    End Try
                End If

                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If

            End Using

            Return Result

        End Function

        ''' <summary>
        ''' Returns True only when exactly one row matches and its Active value is 1. EmployeeRec is
        ''' reset to Nothing first, then filled for any single match, active or not. With no match
        ''' and CreateNewIfNotFound set, it asks through dialogs to create the employee, which needs
        ''' an admin ID, and returns InsertEmployee's result. Several matches, a refusal, a wrong
        ''' admin ID or an error all give False.
        ''' </summary>
        Public Shared Function LookupEmployeeById(ByVal EmployeeId As String, ByRef EmployeeRec As EmployeeRecord, _
                                                  ByVal CreateNewIfNotFound As Boolean) As Boolean
            Dim SqlCmd As String
            Dim recCnt As Integer

            EmployeeRec = Nothing

            Using sqlConn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())

                AppLogger.LogMsg(LogLevel.Fatal, "TorsaTiaCoreService.LookupemployeeById: {0}", sqlConn.DataSource)

                If OpenConnection(sqlConn) Then
                    Try
                        SqlCmd = String.Format("SELECT EmployeeID, LastName, FirstName, TagID, EmployeeSecurity, Active FROM Employees WHERE (EmployeeId = '{0}')", Replace(EmployeeId, "'", "''"))

                        AppLogger.LogMsg(LogLevel.Fatal, "TorsaTiaCoreService.LookupemployeeById: {0}", SqlCmd)

                        AppLogger.LogMsg(LogLevel.Fatal, "TorsaTiaCoreService.LookupemployeeById: {0}", DA)

                        oDS = DA.ExecuteQuery(SqlCmd)

                        recCnt = oDS.Tables(0).Rows.Count
                        If recCnt = 1 Then
                            EmployeeRec = New EmployeeRecord()
                            ' EmployeeId is copied from the argument, not from the row, and TagID
                            ' is not read here.
                            EmployeeRec.EmployeeId = EmployeeId
                            EmployeeRec.LastName = oDS.Tables(0).Rows(0).Item("LastName").ToString
                            EmployeeRec.FirstName = oDS.Tables(0).Rows(0).Item("FirstName").ToString
                            If Not oDS.Tables(0).Rows(0).IsNull("EmployeeSecurity") Then
                                EmployeeRec.EmployeeSecurity = CInt(oDS.Tables(0).Rows(0).Item("EmployeeSecurity"))
                            End If
                            ' Active is read without a null check. A null throws; the error is
                            ' logged below, EmployeeRec stays partly filled, and the method
                            ' returns False.
                            EmployeeRec.Active = oDS.Tables(0).Rows(0).Item("Active")
                            If EmployeeRec.Active = 1 Then
                                Return True
                            Else
                                Return False
                            End If

                        ElseIf recCnt > 1 Then
                            'ERROR SHOULD NOT BE MORE THAN 1
                        ElseIf recCnt = 0 Then
                            Try
                                If CreateNewIfNotFound Then
                                    ' Answering No returns False with EmployeeRec still Nothing.
                                    If MsgBox("Employee Information not found.  Would you like to set up a new employee?", MsgBoxStyle.YesNo, "Create New?") = MsgBoxResult.No Then
                                        Return False
                                    Else
                                        ' CheckAdminPassword opens its own connection. A cancelled
                                        ' InputBox returns an empty string, which is looked up
                                        ' like any other ID.
                                        If EmployeeRecord.CheckAdminPassword(InputBox("Enter admin Employee ID to proceed", "Admin ID")) = True Then
                                            If EmployeeRec Is Nothing Then
                                                EmployeeRec = New TorsaTiaCoreService.EmployeeRecord()
                                            End If
                                            EmployeeRec.EmployeeId = EmployeeId
                                            EmployeeRec.FirstName = InputBox("Enter the First Name", "First Name", "")
                                            ' InputBox returns an empty string on Cancel, so an
                                            ' empty first name abandons the new record and returns
                                            ' False.
                                            If EmployeeRec.FirstName = "" Then
                                                EmployeeRec = Nothing
                                                Return False
                                            End If
                                            ' The prompt's default text is a single space.
                                            ' Accepting it unchanged fails the Trim test and
                                            ' prompts again; only an empty reply, such as Cancel,
                                            ' stops the loop. Trim(vbCr) strips carriage returns
                                            ' only, not spaces.
                                            Do While EmployeeRec.LastName Is Nothing OrElse EmployeeRec.LastName.Trim = ""
                                                EmployeeRec.LastName = InputBox("Enter the Last Name", "Last Name", " ")
                                                EmployeeRec.LastName = EmployeeRec.LastName.Trim(vbCr)
                                                If EmployeeRec.LastName = "" Then
                                                    EmployeeRec = Nothing
                                                    Return False
                                                End If
                                                If EmployeeRec.LastName.Trim = "" Then
                                                    MsgBox("You must enter a last name")
                                                End If
                                            Loop
                                            If Not (EmployeeRec Is Nothing) Then
                                                ' A new employee is never an administrator and
                                                ' starts active, so InsertEmployee writes
                                                ' EmployeeSecurity 0 and Active 1.
                                                EmployeeRec.EmployeeSecurity = 0
                                                EmployeeRec.Active = 1
                                                Return EmployeeRecord.InsertEmployee(EmployeeRec)
                                            End If
                                        Else
                                            MsgBox("Admin ID was incorrect!", , "Incorrect ID")
                                        End If

                                    End If
                                End If

                            Catch ex As Exception
                                ' Errors during the dialogs are shown to the user rather than
                                ' logged, and the method then returns False.
                                MsgBox("There was a problem getting employee information:  " & ex.Message)
                            End Try


                        End If


                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.LookupemployeeById: {0}", SystemManager.getFullErrorMessage(ex))

                    End Try
                End If

                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If

            End Using

            Return False

        End Function

        ''' <summary>
        ''' Returns "First Last" when exactly one row matches, and an empty string otherwise or on
        ''' error. The Finally assignment makes Result the return value even when the Catch runs.
        ''' </summary>
        Public Function GetFirstLastName(ByVal EmployeeID As String) As String
            Dim Result As String = ""
            Dim DS As DataSet

            Using m_sqlConn1 As New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
                If OpenConnection(m_sqlConn1) Then

                    Try
                        DS = DA.ExecuteQuery("Select FirstName, LastName from Employees Where employeeid = '" & Replace(EmployeeID, "'", "''") & "'")
                        If DS.Tables(0).Rows.Count = 1 Then
                            Result = DS.Tables(0).Rows(0).Item("FirstName").ToString & " " & DS.Tables(0).Rows(0).Item("LastName").ToString
                        End If
                        Return Result
                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.GetFirstLastname: {0}", ex.Message)
                    Finally
                        GetFirstLastName = Result
                    End Try

                End If

                If m_sqlConn1.State = ConnectionState.Open Then
                    m_sqlConn1.Close()
                End If

            End Using
            Return Result
        End Function

        ''' <summary>
        ''' Replaces the caller's list with a new empty one first, so after a failure the caller
        ''' sees False with an empty or partly filled list. The LEFT JOIN keeps employees with no
        ''' tag and matches tag rows of type E or with a null type. An employee with several such
        ''' tag rows appears once per row.
        ''' </summary>
        Public Shared Function GetEmployeeInfo(ByRef EmployeeInfoList As List(Of EmployeeRecord)) As Boolean
            EmployeeInfoList = New List(Of EmployeeRecord)
            Using sqlConn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())

                If OpenConnection(sqlConn) Then
                    Try
                        Dim SqlCmd As String = String.Format("SELECT EmployeeId, LastName, FirstName, Employees.TagId, EmployeeSecurity, Active, EmailAddr " & _
                                       "FROM Employees LEFT OUTER JOIN " & _
                             "TagAssoc ON (Employees.EmployeeId = TagAssoc.AssetId) AND ((TagAssoc.AssetType = 'E') OR (TagAssoc.AssetType IS NULL))")

                        oDS = DA.ExecuteQuery(SqlCmd)

                        Try
                            For Each dr As DataRow In oDS.Tables(0).Rows
                                Dim er As New EmployeeRecord
                                ' ToString turns a DBNull into an empty string, so an employee
                                ' with no tag gets TagID "" rather than Nothing.
                                Dim objTag As Object = dr.Item("TagId").ToString   'Because the TagId column is defined VarChar(50) NULL
                                If Not IsDBNull(objTag) Then
                                    er.TagID = CStr(objTag)
                                Else
                                    er.TagID = Nothing
                                End If
                                er.EmployeeId = dr.Item("EmployeeId")
                                er.LastName = dr.Item("LastName")
                                er.FirstName = dr.Item("FirstName")
                                ' Only a value of exactly 1 counts here. EmployeeSecurity 2 gives
                                ' Administrator False, unlike the above-0 rule in the property
                                ' setter.
                                If dr.Item("EmployeeSecurity") = 1 Then
                                    er.Administrator = True
                                Else
                                    er.Administrator = False
                                End If
                                If dr.Item("Active") = 1 Then
                                    er.IsActive = True
                                Else
                                    er.IsActive = False
                                End If
                                EmployeeInfoList.Add(er)
                            Next
                            Return True
                        Catch ex As Exception
                            AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.GetEmployeeInfo: {0}", ex.Message)
                        End Try

                    Catch ex As Exception
                        AppLogger.LogMsg(LogLevel.Fatal, "Globals: Exception in TorsaTiaCoreService.GetEmployeeInfo: {0}", ex.Message)

                    End Try
                End If
                If sqlConn.State = ConnectionState.Open Then
                    sqlConn.Close()
                End If
            End Using
            Return False

        End Function

        ''' <summary>
        ''' Writes EmployeeId cut to 20 characters, both names cut to 50, and Administrator and
        ''' IsActive as 1 or 0; TagID is not stored. A Nothing ID or name is sent as NULL. Returns
        ''' True only when exactly one row is inserted; errors are logged and give False.
        ''' </summary>
        Public Shared Function InsertEmployee(ByVal EmployeeRec As EmployeeRecord) As Boolean
            Dim Result As Boolean
            Dim secAdmin As Short = 0
            Dim secActive As Short = 0

            Using m_SqlConn As New SqlClient.SqlConnection(GlobalFunctions.GetDBSqlConnectionString())


                If OpenConnection(m_SqlConn) Then
                    Try
                        If EmployeeRec.Administrator Then
                            secAdmin = 1
                        End If
                        If EmployeeRec.IsActive Then
                            secActive = 1
                        End If

                        Dim SQL As String = String.Format("INSERT INTO Employees ( EmployeeId, LastName, FirstName, EmployeeSecurity, " & _
                                                     "Active ) VALUES ( {0}, {1}, {2}, {3}, {4} )", _
                                                     TorsaTiaCoreService.StringToInsertValue(EmployeeRec.EmployeeId, 20, False), _
                                                     TorsaTiaCoreService.StringToInsertValue(EmployeeRec.LastName, 50, False), _
                                                     TorsaTiaCoreService.StringToInsertValue(EmployeeRec.FirstName, 50, False), _
                                                     TorsaTiaCoreService.IntegerToInsertValue(secAdmin), _
                                                     TorsaTiaCoreService.IntegerToInsertValue(secActive))

                        Result = (DA.ExecuteNonQuery(SQL) = 1)
                        Return Result
                    Catch ex As Exception
                        AppLogger.LogMsgUncond(LogLevel.Error, "Error in " & New System.Diagnostics.StackFrame().GetMethod().Name & "().", SystemManager.getFullErrorMessage(ex))

                    End Try
                End If
                If m_SqlConn.State = ConnectionState.Open Then
                    m_SqlConn.Close()
                End If
            End Using
            Return False
        End Function


    End Class


End Class
