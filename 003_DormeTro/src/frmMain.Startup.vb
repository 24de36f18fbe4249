Imports TorsaTiaReports
Imports DormeTro.TorsaTiaCoreService
Imports DevExpress.XtraEditors
Imports System.Data.SqlServerCe
Imports RenleTro.Logger
Imports Westwind.Utilities
Imports System.Security
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'RFID System Manager
    Private WithEvents SysMgr As SystemManager

    Public Property PCWOReason() As String
        Get
            Return Me.mPCWOReason
        End Get
        Set(ByVal value As String)
            Me.mPCWOReason = value
        End Set
    End Property

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' maximize form
        Me.WindowState = FormWindowState.Maximized

        Try
            'Upgrade configured settings if this is the first execution
            Try
                ' The upgrade runs only while SettingsUpgraded is False. The flag is set and
                ' written only after Initialize returns, so a failing Initialize leaves it False
                ' and the upgrade is tried again on the next start.
                If Not CBool(App.Configuration.SettingsUpgraded) Then
                    App.Configuration.Initialize()
                    App.Configuration.SettingsUpgraded = True
                    App.Configuration.Write()
                End If

            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.EXCEPTION, "Error frmMainLoad.SettingsUpgraded:  " & ex.Message)
                Application.DoEvents()
            End Try

            'RFID Reader Init - takes awhile (6 secs +) - so we thread load - 
            'see bwSplashy_RunWorkerCompleted event for centralized initialization
            bwSplashy.RunWorkerAsync()
            Application.DoEvents()

            ' This runs while bwSplashy is still initialising the reader in the background, so the
            ' badge sign-in does not wait for the slow reader start.
            GetEmployeeBadge("INIT-SIGNIN") 'begin txn log on - set badge ID for login verification

            SysMgr = New SystemManager
            StartUpSystem()

            ' No mail client is created unless mail is enabled and the server name, user and
            ' password are all set. Otherwise Email keeps whatever value it already had.
            If App.Configuration.Email_Enabled AndAlso
                App.Configuration.Email_SMTPServerName IsNot Nothing AndAlso
                App.Configuration.Email_ServerUser IsNot Nothing AndAlso
                App.Configuration.Email_ServerPW IsNot Nothing Then
                Email = New clsElectronicMail(
                    App.Configuration.Email_SMTPServerName,
                    App.Configuration.Email_ServerUser,
                    App.Configuration.Email_ServerPW,
                    App.Configuration.Email_ServerPort)
                Email.Start()
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.EXCEPTION, "Error frmMain_Load:  " & ex.Message)
            ' The error is shown, but the form stays open with whatever parts of startup
            ' completed.
            MsgBox(SystemManager.getFullErrorMessage(ex))
        End Try


    End Sub


    Private Sub frmMain_FormClosing(ByVal sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' booIsClosing makes the reader shutdown, user log-out and mail shutdown run once
            ' only, even if FormClosing is raised again.
            If Not booIsClosing Then

                booIsClosing = True

                If SysMgr IsNot Nothing Then
                    SysMgr.ShutdownReader()
                    SysMgr = Nothing
                End If

                ' Iterate over a copy, because logged-out users are removed from CurrentUsers
                ' inside the loop. A user whose log-out record fails to insert stays in the
                ' collection.
                For Each r In If(CurrentUsers, New List(Of EmployeeRecord)).ToList()

                    ' "O" records a log-out for this user.
                    If Not CoreService.InsertUserLogin(r, "O") Then
                        AppLogger.LogMsgUncond(LogLevel.EXCEPTION, "Error logging app user Out")
                    Else
                        CurrentUsers.Remove(r)

                        If CurrentUsers.Count = 0 Then
                            Exit For
                        End If
                    End If

                Next

                ' Email is Nothing when mail was not started at load, so the check is needed
                ' before Shutdown.
                If Email IsNot Nothing Then
                    Email.Shutdown()
                    Email = Nothing
                End If

            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.EXCEPTION, "Error frmMain_FormClosing:  " & ex.Message)
        End Try
    End Sub


    Private Sub StartUpSystem()
        Try

            AppLogger.Clear()
            AppLogger.Add(New FileLogger(LogLevel.EXCEPTION))

            'Allow for future physical cart creation 
            CurrentPCWO = App.Configuration.LastWO

            'Initialize config values
            tsslMessage.Text = "Version:  " & My.Application.Info.Version.ToString

            If IsReadOnly Then
                btnCheckOutTools1.Enabled = False
                btnCheckInTools1.Enabled = False
                btnCheckOutTools1.Text = "Read-Only"
                btnCheckInTools1.Text = "Read-Only"
            End If

            UpdateDateAndTime()

            'live time clock update
            tmrClockUpdate.Interval = 500
            ' At 500 ms the clock label is refreshed at least once every displayed second.
            tmrClockUpdate.Enabled = True

            'RFID Reader Init - takes awhile (6 secs +) - so we thread load - 
            'see bwSplashy_RunWorkerCompleted event for centralized initialization of frmMainLoad
            SysMgr = New SystemManager
            StartUpReader()

            'Get last used zone
            CurrentZone = App.Configuration.LastZone

            ' A missing or empty StationID gives the station the name "UnDefined".
            If App.Configuration.StationID Is Nothing OrElse App.Configuration.StationID = "" Then
                CartID = "UnDefined"
            Else
                CartID = App.Configuration.StationID
            End If
            lblCartIdValue.Text = CartID

            lblZoneValue.Text = CurrentZone

            'Get all of the zones
            If Not ZoneRecord.GetZones(AllZones) Then
                MsgBox("Unable to get zones")
            End If

            For Each zr As ZoneRecord In AllZones
                Dim isCurrent As Boolean = CurrentZone = zr.Zone And zr.Active
            Next

            'Get the work orders
            Call SetPCWO()

            'Get duplicate remarks from sqlServer - Unable to use centralized lookup like workgroups, zones, etc
            If CoreService IsNot Nothing Then
                AllRemarks = CoreService.GetAllRemarks()
            End If

            'Since Main Program only Turns on and then the user selects a workgroup we use last one
            tcMain.SelectedTab = tcMain.TabPages(tcMain.TabCount - 1)

            'Get the reply timeout values
            MessageTimeOut = App.Configuration.MessageTimeOutSeconds

            'set tmr to user config value
            tmrLastID.Interval = (MessageTimeOut * 1000)


            If CoreService IsNot Nothing Then
                'Get all of the tool types for the description auto complete source
                ToolTypes = CoreService.GetAllToolDescriptions(False)
                ' The False list is kept in ToolTypes, and only the True list feeds the
                ' description auto-complete.
                ToolTypesEdited = CoreService.GetAllToolDescriptions(True)

                'Fill in the description values in the description text box - if the combobox is used then it will be used to set them
                If ToolTypesEdited IsNot Nothing Then
                    Me.txtDescription.AutoCompleteCustomSource = ToolTypesEdited
                End If
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.EXCEPTION, "Error StartUpSystem:  " & ex.Message)
            MsgBox(SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub


    Private Sub StartUpReader()

        Try
            ' This is an exact, case-sensitive match. Any other value, including Nothing, selects
            ' the Impinj reader and its license key.
            If App.Configuration.ReaderType = "RG900" Then
                SysMgr.Reader_Type = SystemManager.ReaderType.RG900
                SysMgr.LicenseKey = App.Configuration.RG900LicenseKey
            Else
                SysMgr.Reader_Type = SystemManager.ReaderType.Impinj
                SysMgr.LicenseKey = App.Configuration.ImpinjLicenseKey
            End If

            Select Case SysMgr.Reader_Type
                Case SystemManager.ReaderType.Impinj
                    'Nada
                Case SystemManager.ReaderType.RG900
                    'Nada
            End Select
            ' A failed reader start is only logged here, and the user sees no message.
            SysMgr.Startup_RFIDReader()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.EXCEPTION, "StartUpReader:  " & ex.Message)
        End Try

    End Sub

    Private Sub SetPCWO()
        Try

            ' The tabs are cleared first, so calling this again rebuilds them rather than adding
            ' duplicates. "All Checked Out Devices" is always the first tab.
            tcMain.TabPages.Clear()

            'Add the all items tab page
            tcMain.TabPages.Add("All Checked Out Devices", "All Checked Out Devices")
            tcMain.Visible = True

            'Get the work orders
            If ToolRecord.GetPCWOs(Globals.CurrentZone, AllPCWOs) Then

                'set the tab pages dynamically based on the returned work orders
                If AllPCWOs IsNot Nothing Then
                    For Each pcwo In AllPCWOs
                        ' Each tab is keyed by the bare work order string, so it can be looked up
                        ' by work order. Only the visible text carries the "Wrk Ordr: " prefix.
                        Me.tcMain.TabPages.Add(pcwo, "Wrk Ordr: " + pcwo)
                    Next
                End If
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.EXCEPTION, "Error SetPCWO:  " & ex.Message)
            ' On failure, the tab control may hold only the all-devices tab.
            MsgBox("Error setting up workgroups:  " & SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub


End Class
