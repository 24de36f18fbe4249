' Handles the setup form's tab events: choosing a tool folder and logo file, testing the SQL
' connection, changing the log level, picking the RFID reader type, checking the license and
' editing employees. A license check replaces the RFID manager with a new one that carries the key
' for the configured reader type, then starts it. The manager answers through its
' LicenseValidation event, and that handler moves onto the UI thread before it updates the label.
' Employee handlers share the EmployeeEdit field. Selecting a list item sets it, and the save and
' ID handlers clear it and rebuild the list through LoadEmployees.
Imports System.ComponentModel
Imports System.IO
Imports System.Data.SqlClient

Imports RenleTro.Logger
Imports RenleTro.RFID
Imports DormeTro.TorsaTiaCoreService
Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

#Region "Location, Connection, and URL Changes"

    Private Sub btnBrowse_Click(sender As System.Object, e As System.EventArgs)
        Try

            'Display the FolderBrowserDialog.

            fbd.ShowDialog()

            ' The dialog result is not checked, so after Cancel the text box gets whatever
            ' SelectedPath already held.
            txtToolFileLocation.Text = fbd.SelectedPath

        Catch ex As Exception

            AppLogger.LogMsgUncond(LogLevel.ERR, "frmSetup.btnBrowse_Click: Exception = {0}", ex.ToString())
            MsgBox(ex.Message)

        End Try
    End Sub

    Private Sub btnSQLTest_Click_1(sender As System.Object, e As System.EventArgs) Handles btnSQLTest.Click
        Try
            ' The button stays disabled while the synchronous test runs, so it cannot be clicked
            ' again until the test returns.
            btnSQLTest.Enabled = False
            TestSQLConnectionString()
            btnSQLTest.Enabled = True


        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "frmSetup.btnSQLTest_Click_1: Exception = {0}", ex.ToString())
            MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub btnVideoSource_Click(sender As System.Object, e As System.EventArgs)
    End Sub

#End Region

#Region "Logging"

    Private Sub chkLogLevel_CheckedChanged(sender As System.Object, e As System.EventArgs)
        Try

            Call SetLoggingLevel()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "frmSetup.chkLogLevel_CheckedChanged: Exception = {0}", ex.ToString())
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "Controls"

    Private Sub btnLogoSelection_Click(sender As System.Object, e As System.EventArgs) Handles btnLogoSelection.Click

        ' Set the initial directory

        Me.ofd.InitialDirectory = My.Application.Info.DirectoryPath

        ' An existing logo file is preselected in the dialog only when that path is still on disk.
        If File.Exists(App.Configuration.CompanyLogoPath) Then
            Me.ofd.FileName = App.Configuration.CompanyLogoPath
        End If

        ' Set a filter in the dialog box
        Me.ofd.Filter = "Image Files(*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF|All files (*.*)|*.*)"

        ' Show the dialog box
        Me.ofd.ShowDialog()

        ' The dialog result is ignored, so Cancel leaves the preselected or previous FileName in
        ' the box.
        Me.txtlogoFile.Text = Me.ofd.FileName

    End Sub

#End Region

#Region "RFID Reader Options"

    ''' <summary>
    ''' When the selection moves between the two radio buttons, both handlers fire. Each writes the
    ''' same value, so their order does not matter: clicking Impinj gives "IMPINJ" from this handler
    ''' (unchecked) and "IMPINJ" from optImpinj (checked).
    ''' </summary>
    Private Sub optRG900_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optRG900.CheckedChanged

        If Me.optRG900.Checked Then
            mReaderType = "RG900"
        Else
            mReaderType = "IMPINJ"
        End If
        SetRFIDReaderGroupBox()

    End Sub

    ''' <summary>
    ''' Mirror of optRG900_CheckedChanged; either handler alone gives the same reader type from the
    ''' pair's state.
    ''' </summary>
    Private Sub optImpinj_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optImpinj.CheckedChanged

        If Me.optImpinj.Checked Then
            mReaderType = "IMPINJ"
        Else
            mReaderType = "RG900"
        End If
        SetRFIDReaderGroupBox()

    End Sub

#End Region

#Region "License Check functions"




    Private Sub btnCheckLicense_Click(sender As System.Object, e As System.EventArgs) Handles btnCheckLicense.Click


        ' The typed key is stored in the configuration before the manager is built, because the
        ' key given to the manager is read back from there.
        App.Configuration.LicenseKey = txtLicenseKey.Text
        txtActivationCode.Text = App.Configuration.ActivationKey
        ' Will try and open reader, either startup or Handle's an InProgress
        ' license validation callback.
        If (RFIDMgr IsNot Nothing) Then
            ' The old manager's reader is shut down before it is dropped, so the old and new
            ' managers do not hold a reader at the same time.
            RFIDMgr.ShutdownReader()
            RFIDMgr = Nothing
        End If
        RFIDMgr = New SystemManager()
        ' This uses the licensing key in the license validation dlg
        ' box.  Need to make sure we use the correct key for the
        ' active reader.
        If App.Configuration.ReaderType = "RG900" Then
            RFIDMgr.Reader_Type = SystemManager.ReaderType.RG900
            App.Configuration.RG900LicenseKey = App.Configuration.LicenseKey
            RFIDMgr.LicenseKey = App.Configuration.RG900LicenseKey
        Else
            RFIDMgr.Reader_Type = SystemManager.ReaderType.Impinj
            App.Configuration.ImpinjLicenseKey = App.Configuration.LicenseKey
            RFIDMgr.LicenseKey = App.Configuration.ImpinjLicenseKey
            ' Only the key lengths are logged, not the key values.
            AppLogger.LogMsg(LogLevel.DBG, "frmSetup.btnCheckLicense.Reader=Impinj;  App.Configuration.LicenseKey length={0}", Len(App.Configuration.LicenseKey))
            AppLogger.LogMsg(LogLevel.DBG, "frmSetup.btnCheckLicense.Reader=Impinj;  App.Configuration.ImpinjLicenseKey length={0}", Len(App.Configuration.ImpinjLicenseKey))
            AppLogger.LogMsg(LogLevel.DBG, "frmSetup.btnCheckLicense.Reader=Impinj;  App.Configuration.ActivationKey length={0}", Len(App.Configuration.ActivationKey))
        End If
        ' The license result does not come back from this call. It arrives through the
        ' LicenseValidation event handled by ReaderValidaton.
        RFIDMgr.Startup_RFIDReader()

    End Sub

    Private Sub ReaderValidaton(ByVal isValid As Boolean, ByVal ErrorMess As String) Handles RFIDMgr.LicenseValidation
        Try
            ' The event can be raised off the UI thread. BeginInvoke queues this same method on
            ' the form's thread without waiting, and that second call takes the Else branch.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New SystemManager.LicenseValidationDelegate(AddressOf Me.ReaderValidaton), isValid, ErrorMess)
            Else
                If Not isValid Then
                    ' On failure, the error message takes the place of the activation code text.
                    ' The box is set only when its text differs from the message.
                    If txtActivationCode.Text <> ErrorMess Then txtActivationCode.Text = ErrorMess
                End If
                ' The label is updated for both valid and invalid results.
                DisplayLicenseChk(isValid)
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in ReaderValidaton:  " & ex.Message)
        End Try
    End Sub
    Private Sub DisplayLicenseChk(ByVal IsLicensed As Boolean)
        If IsLicensed Then
            lblValidLicense.Text = "License is Valid"
        Else
            lblValidLicense.Text = "Invalid License"
        End If

    End Sub

#End Region

#Region " Employees Tab Functions "

    Private Sub LoadEmployees()
        Dim info As New List(Of EmployeeRecord)()
        Dim item As ListViewItem = Nothing

        Try

            ' The list is cleared only when the fetch succeeds, so a failed fetch leaves the
            ' previous items on screen.
            If EmployeeRecord.GetEmployeeInfo(info) Then
                Me.lvEmployees.Items.Clear()
                Me.lvEmployees.Sorting = SortOrder.Ascending

                For Each empl As EmployeeRecord In info
                    item = New ListViewItem(empl.Name)
                    ' The record is kept in the item's Tag, so a selection maps back to its
                    ' EmployeeRecord without another lookup.
                    item.Tag = empl

                    Me.lvEmployees.Items.Add(item)

                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in LoadEmployees:  " & ex.Message)
        End Try

    End Sub

    Private Sub lvEmployees_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lvEmployees.SelectedIndexChanged
        Dim selEmp As EmployeeRecord = Nothing
        Try
            ' This event also fires when the selection is cleared. The count is then 0, and the
            ' fields and EmployeeEdit keep their last values.
            If Me.lvEmployees.SelectedItems.Count > 0 AndAlso Me.lvEmployees.SelectedItems(0) IsNot Nothing Then
                selEmp = DirectCast(lvEmployees.SelectedItems(0).Tag, EmployeeRecord)

                If selEmp IsNot Nothing Then
                    ' EmployeeEdit refers to the same object held in the item's Tag, so later
                    ' edits change that object directly.
                    EmployeeEdit = selEmp
                    txtFirstName.Text = selEmp.FirstName
                    txtLastName.Text = selEmp.LastName
                    chkAdministrator.Checked = selEmp.Administrator
                    chkActive.Checked = selEmp.IsActive
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in lvEmployees_SelectedIndexChanged:  " & ex.Message)
        End Try

    End Sub

    Private Sub btnAddNewEmployee_Click(sender As System.Object, e As System.EventArgs) Handles btnAddNewEmployee.Click

        Try

            ' The badge dialog is responsible for adding the employee. The list is reloaded after
            ' the dialog closes, whatever the dialog's result.
            Using dlg As New frmReadBadge()

                dlg.RequestType = "EMPLOYEE"

                With dlg
                    .SetLabelText("Scan an Employee Bar Code or Enter the Employee ID to continue.")
                    .txtBadgeNumber.Focus()
                    .ShowDialog()
                End With

            End Using
            LoadEmployees()
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in btnAddNewEmployee_Click:  " & ex.Message)
        End Try

    End Sub

    Private Sub BtnDeleteEmployee_Click(sender As System.Object, e As System.EventArgs) Handles btnDeleteEmployee.Click
        If Not (Me.EmployeeEdit Is Nothing) Then
            Try
                If MsgBox(String.Format("Are you sure you want to remove employee {0} {1}?", Me.EmployeeEdit.FirstName, Me.EmployeeEdit.LastName), MsgBoxStyle.YesNo, "Delete Employee") = MsgBoxResult.Yes Then
                    EmployeeRecord.DeleteEmployeeById(EmployeeEdit.EmployeeId)
                End If
                ' The list is reloaded whether or not the delete was confirmed.
                LoadEmployees()
            Catch ex As Exception
                MsgBox(ex.Message)
                AppLogger.LogMsgUncond(LogLevel.ERR, "Error in BtnDeleteEmployee_Click:  " & ex.Message)
            End Try
        End If


    End Sub

    Private Sub btnSaveName_Click_1(sender As System.Object, e As System.EventArgs) Handles btnSaveName.Click

        If EmployeeEdit IsNot Nothing Then

            Try
                ' The form values are written into the shared record, which is saved and then
                ' released. Another save needs a fresh selection.
                EmployeeEdit.FirstName = txtFirstName.Text
                EmployeeEdit.LastName = txtLastName.Text
                EmployeeEdit.Administrator = chkAdministrator.Checked
                EmployeeEdit.IsActive = chkActive.Checked
                EmployeeRecord.UpdateEmployee(EmployeeEdit)
                txtFirstName.Text = ""
                txtLastName.Text = ""
                chkAdministrator.Checked = False
                chkActive.Checked = False
                EmployeeEdit = Nothing
                LoadEmployees()
            Catch ex As Exception
                MsgBox(ex.Message)
                AppLogger.LogMsgUncond(LogLevel.ERR, "Error in btnSaveName_Click:  " & ex.Message)
            End Try
        Else
            MsgBox("Please select an employee to edit before updating.")
        End If
    End Sub

    Private Sub btnSaveID_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveID.Click

        If EmployeeEdit IsNot Nothing Then

            Try
                ' InputBox offers "0" as the default and returns "" on Cancel. The record's ID is
                ' overwritten before any of the checks below.
                EmployeeEdit.EmployeeId = InputBox(String.Format("Enter New Employee ID For {0} {1}", EmployeeEdit.FirstName, EmployeeEdit.LastName), "New ID", "0")

                Dim existingEmp As New EmployeeRecord()
                If EmployeeEdit.EmployeeId = "" Then
                    ' Cancel returns "", which is no new ID, so nothing is saved.
                ElseIf EmployeeRecord.LookupEmployeeById(EmployeeEdit.EmployeeId, existingEmp, False) Then
                    MsgBox("An employee with the entered ID already exists!")
                Else
                    EmployeeRecord.UpdateEmployeeByName(EmployeeEdit)
                End If

                ' The form and EmployeeEdit are reset in every case: cancel, duplicate ID, or
                ' saved.
                txtFirstName.Text = ""
                txtLastName.Text = ""
                chkAdministrator.Checked = False
                chkActive.Checked = False
                EmployeeEdit = Nothing
                LoadEmployees()
            Catch ex As Exception
                MsgBox(ex.Message)
                AppLogger.LogMsgUncond(LogLevel.ERR, "Error in btnSaveName_Click:  " & ex.Message)
            End Try
        Else
            MsgBox("Please select an employee to edit before updating their ID.")
        End If

    End Sub
    Private Sub frmSetup_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown


        ' When the flag is set, the form opens on the activation tab instead of the default tab.
        If ShowActivationPage Then
            tcSetup.SelectedTab = tpActivation
            tpActivation.Show()
            tpActivation.Focus()
        End If

    End Sub


#End Region

    Private Sub btnClearLicense_Click(sender As System.Object, e As System.EventArgs) Handles btnClearLicense.Click


        ' Only the text box is cleared. The configured key keeps its value until the next license
        ' check stores the box's contents.
        txtLicenseKey.Text = String.Empty

    End Sub

    ''' <summary>
    ''' Does the same as chkLogLevel_CheckedChanged; both recompute the level through
    ''' SetLoggingLevel.
    ''' </summary>
    Private Sub cboLogLevel_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboLogLevel.SelectedIndexChanged
        Try

            Call SetLoggingLevel()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "frmSetup.chkLogLevel_CheckedChanged: Exception = {0}", ex.ToString())
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
