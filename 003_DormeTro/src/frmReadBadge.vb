' Shows a badge-entry dialog that reads either an employee badge or a work-order number, depending
' on RequestType, and reports the outcome through the public ReadBadgeResult, EmpRec and
' PCWO_Number members once it closes. Load makes sure the shared CoreService exists, offering
' setup if the database cannot be reached, and then styles the form for the request type. OK, and
' Enter in the text box, send input through btnOK_Click, which either records a work order or
' reason, or looks up and checks an employee. Failed checks leave the form open for another try,
' and only success or Cancel closes it.
Imports System.Threading
Imports RenleTro.Logger

Public Class frmReadBadge
    ''' <summary>
    ''' Filled by btnOK_Click on the employee path and cleared on Cancel; callers should read it
    ''' only when ReadBadgeResult says a login succeeded.
    ''' </summary>
    Public EmpRec As TorsaTiaCoreService.EmployeeRecord
    Public ReadBadgeResult As ReadBadgeStatus
    Private EnterNewEmployee As Boolean = False

    ''' <summary>
    ''' Outcomes a caller checks after the dialog closes; which one is set depends on RequestType
    ''' and on how btnOK_Click or btnCancel_Click finished.
    ''' </summary>
    Public Enum ReadBadgeStatus
        EmployeeLoggedIn
        EmployeeLogInFailed
        PCWOEntered
        PCWOReasonEntered
        AdministratorBadge
        Cancelled
    End Enum
    Private Sub frmReadBadge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSql As String = ""
        Try
            ' CoreService is created once and shared, so later openings skip the connection test.
            ' If the user declines setup it stays Nothing, and btnOK_Click then reports a database
            ' error.
            If CoreService Is Nothing Then
                strSql = App.Configuration.SQLConnectionString
                strSql = App.Configuration.SQLConnectionString

                If TestSQLConnectionString(strSql) = True Then
                    CoreService = New TorsaTiaCoreService(App.Configuration.DBServerName, App.Configuration.DBName, App.Configuration.DBUserID, App.Configuration.DBPassWord)
                Else
                    If MsgBox("There was an error reaching the database, would you like to go into setup to correct the problem?", MsgBoxStyle.YesNo, "Database Error") = MsgBoxResult.Yes Then
                        Dim setup As New frmSetup()
                        setup.ShowDialog()
                        ' Runs Load again after setup so the new settings are tested; each failure
                        ' and Yes answer repeats this cycle.
                        Call frmReadBadge_Load(sender, e)
                    End If

                End If
            End If
            ' Work-order numbers are shown in plain text and badge numbers are masked. LOCK
            ' disables Cancel, so the only way out is a valid administrator badge.
            If mRequestType = "PCWO" Then
                txtBadgeNumber.PasswordChar = Nothing
                ' Clears any earlier work order so the "only if empty" assignment in btnOK_Click
                ' takes the new entry.
                mPCWO = ""
                pnlInner.BackColor = Color.Wheat
            Else
                txtBadgeNumber.PasswordChar = "*"
                pnlInner.BackColor = Color.PowderBlue
                If mRequestType = "LOCK" Then
                    btnCancel.Enabled = False
                Else
                    btnCancel.Enabled = True
                End If
            End If

        Catch ex As Exception
            If MsgBox("There was an error reaching the database, would you like to go into setup to correct the problem?", MsgBoxStyle.YesNo, "Database Error") = MsgBoxResult.Yes Then
                Dim setup As New frmSetup()
                setup.ShowDialog()
            End If
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in frmReadBadge_Load:  " + ex.Message)
        Finally
            Me.txtBadgeNumber.Focus()
            ' A badge box that already holds "0" when the form loads is submitted at once, without
            ' waiting for the user.
            If Me.txtBadgeNumber.Text.Trim = "0" Then
                Call btnOK_Click(Nothing, Nothing)
            End If
        End Try
    End Sub

    Private mRequestType As String
    Public Property RequestType() As String
        Get
            Return mRequestType
        End Get
        Set(value As String)
            ' Stored trimmed so the exact matches against "PCWO", "LOCK" and "EMPLOYEE" still work
            ' when the value has surrounding spaces.
            mRequestType = value.Trim
        End Set
    End Property

    Private mPCWO As String = ""
    Public Property PCWO_Number() As String
        Get
            Return mPCWO
        End Get
        Set(value As String)
            mPCWO = value.Trim
        End Set
    End Property

    Private mPCWOReason As String = ""
    Public Property PCWO_Reason() As String
        Get
            Return mPCWOReason
        End Get
        Set(value As String)
            ' Unlike the other properties, the reason is kept untrimmed.
            mPCWOReason = value
        End Set
    End Property

    ''' <summary>
    ''' Only read on the work-order reason path. It must be set before that path runs, because its
    ''' Name is read without a Nothing check.
    ''' </summary>
    Private mTheParent As Form
    Public Property TheParent() As Form
        Get
            Return mTheParent
        End Get
        Set(value As Form)
            mTheParent = value
        End Set
    End Property
    ''' <summary>
    ''' Always returns True; the argument is untyped and converted with CStr.
    ''' </summary>
    Public Function SetLabelText(strText) As Boolean

        lblMessage.Text = CStr(strText)
        Return True

    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ReadBadgeResult = ReadBadgeStatus.Cancelled
            EmpRec = Nothing
            txtBadgeNumber.Text = ""
            mPCWO = ""
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in btnCancel_Click:  " + ex.Message)
        End Try
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' An empty box means something different for each request type: for PCWO it starts a
            ' prompt for a check-out reason, and for the others it is an error that keeps the form
            ' open.
            If txtBadgeNumber.Text = "" Then
                If RequestType = "PCWO" Then
                    ' Seeds the reason with a blank so the loop condition below tests a defined
                    ' value on the first pass.
                    mPCWOReason = " "
                    Do
                        Dim pcwoReason As String = InputBox("No Work Order was entered." + vbNewLine + vbNewLine + "Enter the reason for this Check Out.", "Check Out Reason", " ")
                        ' The InputBox default is a single space, so an empty result means the
                        ' user cancelled or cleared the field; either one ends the loop as
                        ' Cancelled.
                        If pcwoReason = "" Then
                            ReadBadgeResult = ReadBadgeStatus.Cancelled
                            Exit Do
                        End If
                        mPCWOReason = pcwoReason
                        ' A reason made only of spaces, such as the untouched default, is refused.
                        ' The user can either try again or cancel.
                        If mPCWOReason.Trim = "" Then
                            If MsgBox("A Work Order Reason is required." + vbNewLine + vbNewLine + "Click OK to enter a Reason or Cancel to exit.", MsgBoxStyle.OkCancel, "Enter a Reason.") = MsgBoxResult.Cancel Then
                                ReadBadgeResult = ReadBadgeStatus.Cancelled
                                Exit Do
                            Else
                                'continue
                            End If
                        Else
                            ' "-1" marks a check-out with a reason but no work order; the check
                            ' below keeps the box from overwriting it.
                            mPCWO = "-1"
                            ReadBadgeResult = ReadBadgeStatus.PCWOReasonEntered
                            ' Only a parent whose form name is "frmMain" receives the reason
                            ' directly; other parents must read PCWO_Reason.
                            If TheParent.Name = "frmMain" Then
                                DirectCast(TheParent, frmMain).PCWOReason = mPCWOReason
                            End If
                            Exit Do
                        End If
                    Loop While mPCWOReason.Trim = ""
                Else
                    MsgBox("Scan a Dosimeter Bar Code or Enter a Social Security Number", MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, Me.Text + " - Badge Error")
                    txtBadgeNumber.Focus()
                    System.Windows.Forms.Application.DoEvents()
                    Exit Sub
                End If

            End If
            If RequestType = "PCWO" Then
                If txtBadgeNumber.Text <> "" Then
                    ReadBadgeResult = ReadBadgeStatus.PCWOEntered
                End If
                ' Copies the box into mPCWO only when it is still empty, so the "-1" set on the
                ' reason path survives.
                If mPCWO = "" And txtBadgeNumber.Text.Trim <> "" Then
                    mPCWO = txtBadgeNumber.Text.Trim
                End If
            Else
                EmpRec = New TorsaTiaCoreService.EmployeeRecord
                If CoreService IsNot Nothing Then
                    ' Lookups use at most the first 9 characters of the entry. For example, a
                    ' 12-character scan "ABC123456789" is looked up as "ABC123456", while shorter
                    ' entries are used whole.
                    Dim len As Integer = txtBadgeNumber.Text.Length
                    If len > 9 Then
                        len = 9
                    End If
                    If RequestType = "EMPLOYEE" Then

                        EnterNewEmployee = True
                        ' A True result clears the box at once, so the masked number is not left
                        ' on screen while the checks below run.
                        If TorsaTiaCoreService.EmployeeRecord.LookupEmployeeById(txtBadgeNumber.Text.Substring(0, len), EmpRec, True) Then
                            txtBadgeNumber.Text = ""
                        End If

                        EnterNewEmployee = False
                    Else

                        EnterNewEmployee = True

                        If TorsaTiaCoreService.EmployeeRecord.LookupEmployeeById(txtBadgeNumber.Text.Substring(0, len), EmpRec, True) Then
                            txtBadgeNumber.Text = ""
                        End If

                        EnterNewEmployee = False

                    End If
                    ' Checks run in this order: no record, inactive, then blank id or name. Each
                    ' failure sets EmployeeLogInFailed and returns without closing, so the user
                    ' can scan again.
                    If EmpRec Is Nothing Then
                        MsgBox("Can't find employee information.  Please try again.", MsgBoxStyle.OkOnly, "Unknown Employee Number")
                        ReadBadgeResult = ReadBadgeStatus.EmployeeLogInFailed
                        txtBadgeNumber.Text = ""
                        txtBadgeNumber.Focus()
                        Exit Sub
                    End If
                    If EmpRec.IsActive = False Then
                        MsgBox("Employee ID entered is no longer active.  Please try again.", MsgBoxStyle.OkOnly, "Inactive Employee Number")
                        ReadBadgeResult = ReadBadgeStatus.EmployeeLogInFailed
                        txtBadgeNumber.Text = ""
                        txtBadgeNumber.Focus()
                        Exit Sub

                    End If
                    If EmpRec.EmployeeId = "" Or EmpRec.Name.Trim = "" Then
                        ReadBadgeResult = ReadBadgeStatus.EmployeeLogInFailed
                        txtBadgeNumber.Text = ""
                        MsgBox("Can't find employee information.  Please try again.", MsgBoxStyle.OkOnly, "Unknown Employee Number")
                        txtBadgeNumber.Focus()
                        Exit Sub
                    ElseIf RequestType = "LOCK" Then
                        If EmpRec.Administrator = True Then
                            ReadBadgeResult = ReadBadgeStatus.AdministratorBadge
                        Else
                            MsgBox("The Barcode scanned was NOT an Administrator", MsgBoxStyle.Information, "UnLock Error")
                            txtBadgeNumber.Text = ""
                            txtBadgeNumber.Focus()
                            Exit Sub
                        End If

                    Else

                        ReadBadgeResult = ReadBadgeStatus.EmployeeLoggedIn
                    End If
                Else
                    MsgBox("There was an error reaching the database.", MsgBoxStyle.OkOnly, "Database Error")
                    ReadBadgeResult = ReadBadgeStatus.EmployeeLogInFailed
                    txtBadgeNumber.Text = ""
                    txtBadgeNumber.Focus()
                    Exit Sub
                End If
            End If
            ' Only the success paths reach this point. The box is cleared before Close so the next
            ' time the form is shown it starts empty.
            txtBadgeNumber.Text = ""
            Close()

        Catch ex As Exception
            ' Any exception is shown and logged, and the form stays open with its current
            ' ReadBadgeResult.
            MsgBox(SystemManager.getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in btnOK_Click:  " + ex.Message)
        End Try
    End Sub


    Private Sub txtBadgeNumber_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBadgeNumber.KeyUp
        ' Enter submits only when text is present, so the empty-box reason prompt can be reached
        ' only through the OK button.
        If e.KeyCode = Keys.Enter And Me.txtBadgeNumber.Text.Length > 0 Then
            Call btnOK_Click(Nothing, Nothing)

        End If
    End Sub

    Private Sub txtBadgeNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBadgeNumber.TextChanged

    End Sub

    Private Function TestSQLConnectionString(ConnString As String) As Boolean
        Try
            Using cnn As New Data.SqlClient.SqlConnection
                ' The string is parsed into a separate builder and its password blanked, so the
                ' logged copy carries no password while the real string opens the connection.
                Dim logBuilder As New Data.SqlClient.SqlConnectionStringBuilder(ConnString)
                logBuilder.Password = ""
                AppLogger.LogMsgUncond(LogLevel.Error, "TestSQLConnectionString:  " + logBuilder.ConnectionString)
                cnn.ConnectionString = ConnString
                ' Opening and closing at once is only a reachability test; success means True. A
                ' malformed string throws from the builder and lands in the general handler.
                cnn.Open()
                cnn.Close()
            End Using
            Return True
        Catch sqlExp As Data.SqlClient.SqlException
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in TestSQLConnectionString (SqlException):  " + sqlExp.Message)
            Return False
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in TestSQLConnectionString:  " + ex.Message)
            Return False
        End Try
    End Function

    Private Sub frmReadBadge_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Focus is set again here because the call in Load happens before the form is visible and
        ' may not take effect.
        txtBadgeNumber.Focus()
    End Sub
End Class
