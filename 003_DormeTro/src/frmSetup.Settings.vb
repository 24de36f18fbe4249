' Moves the station's settings between App.Configuration and the setup form's controls: one path
' fills the controls from the configuration, and the other validates them and writes them back
' before the dialog closes with OK. Loading and saving each hand the RFID reader block to a
' helper, and the save path runs only after ValidateSettings passes. The form also offers a
' database connection test and a test e-mail, and both store some typed values in the
' configuration before they run. The result of a test e-mail comes back through an event handler
' that is marshalled onto the UI thread.
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports RenleTro.Application
Imports RenleTro.CaptureDevices
Imports RenleTro.Common
Imports RenleTro.Logger
Imports RenleTro.Windows.Forms

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills every section of the form from App.Configuration in a fixed order. Any exception stops
    ''' the rest of the load, so later sections such as e-mail keep their designer defaults and the
    ''' enabled state of the e-mail controls is not applied.
    ''' </summary>
    Private Sub LoadAppSettings()
        Try

#Region "Station Settings"
            txtCartId.Text = App.Configuration.StationID
            volSlide.Volume = App.Configuration.VolumeSlider
            ' The match ignores case, so "rfid" and "RFID" both select the RFID option, and any
            ' unknown or empty value falls back to barcode.
            Select Case App.Configuration.EmployeeIDType.ToUpper
                Case Is = "BARCODE"
                    rbBarCode.Checked = True
                Case Is = "RFID"
                    rbRFID.Checked = True
                Case Is = "OCR"
                    rbOCR.Checked = True
                Case Else
                    rbBarCode.Checked = True
            End Select

            chkFullScreen.Checked = App.Configuration.FullScreen
            chkDemoMode.Checked = App.Configuration.DemoMode

#End Region

            ' Load the RFID Reader settings
            LoadReaderSettings()

#Region "Database"
            txtServerName.Text = App.Configuration.DBServerName
            txtDatabaseName.Text = App.Configuration.DBName
            txtUserID.Text = App.Configuration.DBUserID
            txtPassword.Text = App.Configuration.DBPassWord
            ' DBConnString is assigned before LoadEmployees runs, so that call sees the connection
            ' string built from the values loaded just above.
            DBConnString = GetDBSqlConnectionString()
#End Region

            LoadEmployees()

#Region "Optional Settings"
            cboLogLevel.Text = App.Configuration.LogLevel
            txtMessageTimOut.Text = App.Configuration.MessageTimeOutSeconds.ToString
            dtpBeginDate.Value = App.Configuration.BeginDate
            dtpEndDate.Value = App.Configuration.EndDate
            txtlogoFile.Text = App.Configuration.CompanyLogoPath
            chkEnableMaintenanceRpt.Checked = App.Configuration.MaintenanceRptEnabled
            txtMaintEmailAddress.Text = App.Configuration.MaintenanceRptEmailAddress
            nudDaysB4Expire.Value = App.Configuration.MaintenanceChkDays
#End Region
#Region "Optional Settings"
            txtActivationCode.Text = App.Configuration.ActivationKey
            txtLicenseKey.Text = App.Configuration.LicenseKey
#End Region
#Region "E-mail Notifications"
            chkEnableEmailNotifications.Checked = App.Configuration.Email_Enabled
            txtSMTPServerName.Text = App.Configuration.Email_SMTPServerName.Trim
            txtEmailServerPort.Text = App.Configuration.Email_ServerPort.ToString

            txtFromAddress.Text = App.Configuration.Email_FromAddress.Trim
            txtToAddress.Text = App.Configuration.Email_ToAddress.Trim
            txtSubject.Text = App.Configuration.Email_Subject.Trim
            txtServerUser.Text = App.Configuration.Email_ServerUser.Trim
            txtServerPW.Text = App.Configuration.Email_ServerPW.Trim


            ' Syncs the enabled state of the e-mail fields with the checkbox that was just loaded.
            SetEmailEnabledProperties()

#End Region
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.LoadAppSettings: Exception = {0}", ex.ToString)
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the reader type, the RG900 fields and the Impinj antenna settings, and fills the power
    ''' and sensitivity lists. If a NumericUpDown rejects a stored value because it is outside its
    ''' Minimum and Maximum, the exception skips every field after it and is logged and shown.
    ''' </summary>
    Private Sub LoadReaderSettings()
        Try
            ' The type is stored upper-cased, and SetRFIDReaderGroupBox compares it against
            ' upper-case literals.
            mReaderType = App.Configuration.ReaderType.ToUpper
            SetRFIDReaderGroupBox()
            txtRG900SN.Text = App.Configuration.RG900SerialNumber
            nudPower.Value = App.Configuration.Ant1TxPower
            cboComPort.Text = App.Configuration.ReaderComPort
            txtSetupIPAddress.Text = App.Configuration.ReaderAddress
            chkAntenna1.Checked = App.Configuration.Ant1Enabled
            chkAntenna2.Checked = App.Configuration.Ant2Enabled
            chkAntenna3.Checked = App.Configuration.Ant3Enabled
            chkAntenna4.Checked = App.Configuration.Ant4Enabled

            ' Builds the transmit power choices from 13 to 32 in steps of 0.5, which gives 39
            ' entries such as "13", "13.5" and "32". Because 0.5 is exact in binary, the loop ends
            ' exactly at 32.0 with no drift.
            Dim txPower = 13.0
            Do While txPower <= 32.0
                cmbTx1Power.Items.Add(txPower.ToString)
                cmbTx2Power.Items.Add(txPower.ToString)
                cmbTx3Power.Items.Add(txPower.ToString)
                cmbTx4Power.Items.Add(txPower.ToString)
                txPower += 0.5
            Loop

            ' Sensitivity choices run from -70 through -1, which is 70 integer entries per
            ' antenna.
            For I = -70 To -1
                cmbAnt1Sens.Items.Add(I)
                cmbAnt2Sens.Items.Add(I)
                cmbAnt3SEns.Items.Add(I)
                cmbAnt4Sens.Items.Add(I)
            Next

            ' The text is set only after the lists are filled. A stored 15.0 formats as "15",
            ' which is the same string the list built for that step.
            cmbTx1Power.Text = App.Configuration.Ant1TxPower.ToString
            cmbTx2Power.Text = App.Configuration.Ant2TxPower.ToString
            cmbTx3Power.Text = App.Configuration.Ant3TxPower.ToString
            cmbTx4Power.Text = App.Configuration.Ant4TxPower.ToString

            cmbAnt1Sens.Text = App.Configuration.Ant1Sensitivity.ToString
            cmbAnt2Sens.Text = App.Configuration.Ant2Sensitivity.ToString
            cmbAnt3SEns.Text = App.Configuration.Ant3Sensitivity.ToString
            cmbAnt4Sens.Text = App.Configuration.Ant4Sensitivity.ToString

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.LoadReaderSettings: Exception = {0}", ex.ToString)
            MsgBox("Error in fromSetup.LoadReaderSettings Error=" & ex.ToString, MsgBoxStyle.Critical, "Settings Error")
        End Try
    End Sub

    ' Set the properties for the RFID Radio buttons
    Private Sub SetRFIDReaderGroupBox()
        ' "RG900" shows only the RG900 group. "NONE" hides both groups and checks neither option.
        ' Any other value, including an empty one, is treated as Impinj.
        If mReaderType = "RG900" Then
            optRG900.Checked = True
            gbRG900.Visible = True
            gbImpinj.Visible = False
        ElseIf mReaderType.ToUpper = "NONE" Then
            gbRG900.Visible = False
            gbImpinj.Visible = False
        Else
            optImpinj.Checked = True
            gbRG900.Visible = False
            gbImpinj.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the fields in order and stops at the first failure, moving focus to the offending
    ''' control. An exception also returns False, so the OK button leaves the dialog open.
    ''' </summary>
    Private Function ValidateSettings() As Boolean
        Try
#Region "Station Settings"
            ' A blank cart ID is allowed only when the user answers Yes. Any other answer blocks
            ' the save.
            If String.IsNullOrEmpty(txtCartId.Text.Trim) Then
                If BigMessageBox.Show("Cart Id is blank!  Continue?", "Warning...", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> System.Windows.Forms.DialogResult.Yes Then
                    txtCartId.Select()
                    Return False
                End If
            End If
#End Region

#Region "Optional Settings"
            ' IsNumeric rejects empty text and accepts decimals. CInt later rounds half to even,
            ' so "12.5" becomes 12.
            If Not IsNumeric(txtMessageTimOut.Text) Then
                BigMessageBox.Show("Message TimeOut must be numeric", "Warning", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                txtMessageTimOut.Focus()
                Return False
            End If
            ' The values 0 through 30 pass this check, and everything outside that range is
            ' rejected.
            If CInt(txtMessageTimOut.Text) < 0 Or CInt(txtMessageTimOut.Text) > 30 Then
                BigMessageBox.Show("Message Timeout must be between 1 and 30", "Warning", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                txtMessageTimOut.Focus()
                Return False
            End If
            ' Equal dates are rejected, so the end date must be strictly later than the begin
            ' date.
            If dtpEndDate.Value <= dtpBeginDate.Value Then
                BigMessageBox.Show("The End Date must be greater than the Begin Date.", "Error", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                dtpBeginDate.Focus()
                Return False
            End If
#End Region

#Region "Email Setup Validation"
            ' The port must be numeric even when e-mail notifications are disabled, because
            ' SaveAppSettings always converts it with CInt.
            If Not IsNumeric(txtEmailServerPort.Text) Then
                BigMessageBox.Show("Message Email Server Port must be numeric", "Error", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1)
                txtEmailServerPort.Focus()
                Return False
            End If

#End Region

            Return True
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.ValidateSettings: Exception = {0}", ex.ToString)
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the form back into App.Configuration. It assumes ValidateSettings has passed, because
    ''' the CInt conversions below would otherwise throw. The Finally block writes the configuration
    ''' even after an exception, so any values assigned before the failure are persisted.
    ''' </summary>
    Private Sub SaveAppSettings()
        Try

#Region "Station Settings"
            App.Configuration.StationID = txtCartId.Text.Trim
            ' Each option is tested on its own, and the last checked option wins. If none is
            ' checked, the previous type is kept.
            If rbRFID.Checked = True Then App.Configuration.EmployeeIDType = "RFID"
            If rbBarCode.Checked = True Then App.Configuration.EmployeeIDType = "BARCODE"
            If rbOCR.Checked = True Then App.Configuration.EmployeeIDType = "OCR"

            App.Configuration.VolumeSlider = volSlide.Volume
            App.Configuration.DemoMode = chkDemoMode.Checked
            App.Configuration.FullScreen = chkFullScreen.Checked
#End Region

            ' Save the RFID Reader Settings
            SaveReaderSettings()

#Region "Database Settings"
            ' With SQL Server CE the server, database and credential fields are not saved, and the
            ' existing connection string is left unchanged.
            If (TorsaTiaCoreService.DBType <> DataAccess.enumDBType.SQLServerCE) Then
                App.Configuration.DBServerName = txtServerName.Text
                App.Configuration.DBName = txtDatabaseName.Text
                App.Configuration.DBUserID = txtUserID.Text
                App.Configuration.DBPassWord = txtPassword.Text
                App.Configuration.SQLConnectionString = TorsaTiaCoreService.CreateConnectionString(txtServerName.Text, txtDatabaseName.Text, txtUserID.Text, txtPassword.Text)
            End If
#End Region

#Region "Optional Settings"
            ' The log level changes only when an item is actually selected. The item is
            ' upper-cased before SetLoggingLevel applies it.
            If cboLogLevel.SelectedIndex >= 0 Then
                App.Configuration.LogLevel = cboLogLevel.SelectedItem.ToString.ToUpper
                SetLoggingLevel()
            End If
            App.Configuration.MessageTimeOutSeconds = CInt(txtMessageTimOut.Text)
            App.Configuration.BeginDate = dtpBeginDate.Value
            App.Configuration.EndDate = dtpEndDate.Value
            App.Configuration.CompanyLogoPath = txtlogoFile.Text
            App.Configuration.MaintenanceRptEnabled = chkEnableMaintenanceRpt.Checked
            App.Configuration.MaintenanceChkDays = CInt(nudDaysB4Expire.Value)
            App.Configuration.MaintenanceRptEmailAddress = txtMaintEmailAddress.Text.Trim
#End Region

#Region "E-mail Settings"
            App.Configuration.Email_Enabled = chkEnableEmailNotifications.Checked
            App.Configuration.Email_SMTPServerName = txtSMTPServerName.Text.Trim
            App.Configuration.Email_ServerPort = CInt(txtEmailServerPort.Text)
            App.Configuration.Email_FromAddress = txtFromAddress.Text.Trim
            App.Configuration.Email_ToAddress = txtToAddress.Text.Trim
            App.Configuration.Email_Subject = txtSubject.Text.Trim
            App.Configuration.Email_ServerUser = txtServerUser.Text.Trim
            App.Configuration.Email_ServerPW = txtServerPW.Text.Trim
            SetEmailEnabledProperties()
#End Region

#Region "Commercial Settings"
            App.Configuration.ActivationKey = txtActivationCode.Text
            App.Configuration.LicenseKey = txtLicenseKey.Text
            ' SaveReaderSettings wrote either "RG900" or "Impinj", and the latter upper-cases to
            ' "IMPINJ", so every non-RG900 selection stores its key as the Impinj license.
            If App.Configuration.ReaderType.ToUpper = "RG900" Then
                App.Configuration.RG900LicenseKey = txtLicenseKey.Text
            Else
                App.Configuration.ImpinjLicenseKey = txtLicenseKey.Text
            End If
#End Region
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.SaveAppSettings: Exception = {0}", ex.ToString)
            MsgBox(ex.Message)
        Finally
            App.Configuration.Write()
        End Try
    End Sub

    ''' <summary>
    ''' The RG900 option saves the serial number and uses nudPower as the antenna 1 power. Every
    ''' other selection is saved as Impinj, with the address, enable flags, power and sensitivity
    ''' stored for all four antennas. Failures are only logged, and SaveAppSettings continues.
    ''' </summary>
    Private Sub SaveReaderSettings()
        Try

            If optRG900.Checked Then
                App.Configuration.ReaderType = "RG900"
                App.Configuration.RG900SerialNumber = txtRG900SN.Text
                App.Configuration.Ant1TxPower = Convert.ToDouble(nudPower.Value)
            Else
                App.Configuration.ReaderType = "Impinj"
                App.Configuration.ReaderAddress = txtSetupIPAddress.Text.Trim
                App.Configuration.Ant1Enabled = chkAntenna1.Checked
                App.Configuration.Ant2Enabled = chkAntenna2.Checked
                App.Configuration.Ant3Enabled = chkAntenna3.Checked
                App.Configuration.Ant4Enabled = chkAntenna4.Checked
                ' When no list item is chosen, the power defaults to 15 and the sensitivity
                ' defaults to -70, the lowest entry in its list. The chosen item's text is
                ' assigned to the property and converted implicitly.
                If String.IsNullOrEmpty(cmbTx1Power.SelectedItem) Then
                    App.Configuration.Ant1TxPower = 15
                Else
                    App.Configuration.Ant1TxPower = cmbTx1Power.SelectedItem.ToString
                End If
                If String.IsNullOrWhiteSpace(cmbTx2Power.SelectedItem) Then
                    App.Configuration.Ant2TxPower = 15
                Else
                    App.Configuration.Ant2TxPower = cmbTx2Power.SelectedItem.ToString
                End If
                If String.IsNullOrEmpty(cmbTx3Power.SelectedItem) Then
                    App.Configuration.Ant3TxPower = 15
                Else
                    App.Configuration.Ant3TxPower = cmbTx3Power.SelectedItem.ToString
                End If
                If String.IsNullOrEmpty(cmbTx4Power.SelectedItem) Then
                    App.Configuration.Ant4TxPower = 15
                Else
                    App.Configuration.Ant4TxPower = cmbTx4Power.SelectedItem.ToString
                End If
                If String.IsNullOrEmpty(cmbAnt1Sens.SelectedItem) Then
                    App.Configuration.Ant1Sensitivity = -70
                Else
                    App.Configuration.Ant1Sensitivity = cmbAnt1Sens.SelectedItem.ToString
                End If
                If String.IsNullOrEmpty(cmbAnt2Sens.SelectedItem) Then
                    App.Configuration.Ant2Sensitivity = -70
                Else
                    App.Configuration.Ant2Sensitivity = cmbAnt2Sens.SelectedItem.ToString
                End If
                If String.IsNullOrEmpty(cmbAnt3SEns.SelectedItem) Then
                    App.Configuration.Ant3Sensitivity = -70
                Else
                    App.Configuration.Ant3Sensitivity = cmbAnt3SEns.SelectedItem.ToString
                End If
                If String.IsNullOrEmpty(cmbAnt4Sens.SelectedItem) Then
                    App.Configuration.Ant4Sensitivity = -70
                Else
                    App.Configuration.Ant4Sensitivity = cmbAnt4Sens.SelectedItem.ToString
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.SaveReaderSettings: Exception = {0}", ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Persists the typed database fields, except under SQL Server CE, then opens and closes a
    ''' connection using the string that GlobalFunctions builds. The configuration is written to
    ''' disk before the test, so the values are saved even if the connection fails.
    ''' </summary>
    Private Sub TestSQLConnectionString()
        Try
            Dim SqlConnectionString As String
#Region "Database Settings"

            If (TorsaTiaCoreService.DBType <> DataAccess.enumDBType.SQLServerCE) Then
                App.Configuration.DBServerName = txtServerName.Text
                App.Configuration.DBName = txtDatabaseName.Text
                App.Configuration.DBUserID = txtUserID.Text
                App.Configuration.DBPassWord = txtPassword.Text
                App.Configuration.SQLConnectionString = TorsaTiaCoreService.CreateConnectionString(txtServerName.Text, txtDatabaseName.Text, txtUserID.Text, txtPassword.Text)
                App.Configuration.Write()
            End If
            SqlConnectionString = GlobalFunctions.GetDBSqlConnectionString()

            ' This inner Try keeps connection failures, which are shown to the user but not
            ' logged, separate from setup failures, which the outer handler logs.
            Try

                Using myConnection As New SqlConnection
                    myConnection.ConnectionString = SqlConnectionString
                    myConnection.Open()
                    myConnection.Close()
                End Using
                ' The string is recorded only after Open succeeds, so it always holds the last
                ' string that connected.
                mTestedSQLConnectionString = SqlConnectionString

                BigMessageBox.Show("Database Connected Successfully!", "Connection Test", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            Catch SqlEx As SqlException
                BigMessageBox.Show(SqlEx.Message, "SQL Exception", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Catch ex As Exception
                BigMessageBox.Show(ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
#End Region
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.TestSQLConnectionString: Exception = {0}", ex.ToString)
            MsgBox(ex.Message)
        End Try
    End Sub

    ' Set properties for email
    Private Sub SetEmailEnabledProperties()
        ' Every e-mail label and input follows the notification checkbox, so unchecking it greys
        ' out the whole block, including the port.
        Try
            lblFromAdrs.Enabled = chkEnableEmailNotifications.Checked
            txtFromAddress.Enabled = chkEnableEmailNotifications.Checked
            lblToAddress.Enabled = chkEnableEmailNotifications.Checked
            txtToAddress.Enabled = chkEnableEmailNotifications.Checked
            lblSMTPServerName.Enabled = chkEnableEmailNotifications.Checked
            txtSMTPServerName.Enabled = chkEnableEmailNotifications.Checked
            txtEmailServerPort.Enabled = chkEnableEmailNotifications.Checked
            lblEmailUser.Enabled = chkEnableEmailNotifications.Checked
            lblEmailPW.Enabled = chkEnableEmailNotifications.Checked
            txtServerUser.Enabled = chkEnableEmailNotifications.Checked
            txtServerPW.Enabled = chkEnableEmailNotifications.Checked
            lblSubject.Enabled = chkEnableEmailNotifications.Checked
            txtSubject.Enabled = chkEnableEmailNotifications.Checked
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in SetEmailEnabledProperties:  " & ex.Message)
        End Try
    End Sub

    ' Send a test e-mail message to test notification settings
    Private Sub SendTestEmail()
        ' Only non-blank fields overwrite the configuration, so a blank box keeps whatever value
        ' was there before. No Write call is made here, so nothing is saved to disk by this
        ' method. The server, from, to and subject values are stored untrimmed, while the user and
        ' password are trimmed.
        Try
            ' First, save the e-mail properties to the configuration
            If Not txtSMTPServerName.Text.Trim = "" Then
                App.Configuration.Email_SMTPServerName = txtSMTPServerName.Text
            End If
            ' A non-numeric port is skipped, so the previously configured port is used for the
            ' test.
            If Not txtEmailServerPort.Text.Trim = "" AndAlso IsNumeric(txtEmailServerPort.Text.Trim) Then
                App.Configuration.Email_ServerPort = CInt(txtEmailServerPort.Text)
            End If
            If Not txtFromAddress.Text.Trim = "" Then
                App.Configuration.Email_FromAddress = txtFromAddress.Text
            End If
            If Not txtToAddress.Text.Trim = "" Then
                App.Configuration.Email_ToAddress = txtToAddress.Text
            End If
            If Not txtSubject.Text.Trim = "" Then
                App.Configuration.Email_Subject = txtSubject.Text
            End If
            If Not txtServerPW.Text.Trim = "" Then
                App.Configuration.Email_ServerPW = txtServerPW.Text.Trim
            End If
            If Not txtServerUser.Text.Trim = "" Then
                App.Configuration.Email_ServerUser = txtServerUser.Text.Trim
            End If

            ' Assigning a new instance to the WithEvents field moves the EmailSendResult handler
            ' onto it. Success is reported only through HandleEmailResult, not here.
            Email = New clsElectronicMail(App.Configuration.Email_SMTPServerName, App.Configuration.Email_ServerUser, App.Configuration.Email_ServerPW, CInt(App.Configuration.Email_ServerPort))
            Email.Start()

            Dim mMsgText As String = "Testing the E-mail Notification Settings"

            Email.SendEmail(App.Configuration.Email_ToAddress, App.Configuration.Email_FromAddress, App.Configuration.Email_Subject, mMsgText, Nothing)

        Catch ex As Exception
            BigMessageBox.Show(ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in SendTestEmail:  " & ex.Message)
        End Try
    End Sub

    ' Handle the returned result of the attempted e-mail send.
    Private Sub HandleEmailResult(ByVal sender As clsElectronicMail, ByVal pResult As Boolean) Handles Email.EmailSendResult
        Try

            Dim mMsg As String = ""
            ' When raised off the UI thread, the handler re-posts itself with BeginInvoke and
            ' leaves mMsg empty, so no box appears on the worker thread. The marshalled call then
            ' takes the Else branch and shows the result.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New clsElectronicMail.EmailSendResultDelegate(AddressOf HandleEmailResult), sender, pResult)
            Else
                If pResult Then
                    mMsg = "The Email has been sent"
                Else
                    mMsg = "The Email test failed."
                End If
            End If
            If Not mMsg = "" Then MsgBox(mMsg, MsgBoxStyle.Information, "Email Test Result")
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in frmSetup.HandleEmailResult:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Settings are saved and the dialog returns OK only when validation passes. Otherwise the form
    ''' stays open with focus on the failing field.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If ValidateSettings() Then
                SaveAppSettings()
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.btnOK_Click: Exception = {0}", ex.ToString)
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes with Cancel, and this method saves nothing. Values already stored by the SQL test or
    ''' the e-mail test stay in the configuration.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnSQLTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Disabling the button blocks a second test while one is running.
            ' TestSQLConnectionString catches its own exceptions, so the re-enable line is
            ' normally reached.
            btnSQLTest.Enabled = False
            Call TestSQLConnectionString()
            btnSQLTest.Enabled = True
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "frmSetup.btnSQLTest_Click: Exception = {0}", ex.ToString)
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
