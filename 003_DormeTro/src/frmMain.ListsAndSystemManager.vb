' Drives the main form's tool lists and handles events from the RFID reader's system manager. When
' the user changes tab, the current work order is taken from the tab caption, and that tab is
' reloaded with activity records for the current zone. The "All Checked Out Devices" tab groups
' these records by work order; any other tab shows one work group from the configured begin date.
' The check-in and check-out buttons need a zone and a badge read that fills CurrentlyCheckingIn
' or CurrentlyCheckingOut, then set CurrentState and start auto-scanning. Reader callbacks may
' arrive off the UI thread, so each one re-posts itself through BeginInvoke before it touches any
' control.
Imports System.ComponentModel
Imports System.Net.Security
Imports System.Threading.Thread

Imports RenleTro
Imports RenleTro.Logger

Imports DormeTro.TorsaTiaCoreService
Imports System.Threading


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the background worker thread. It builds, shows, closes and disposes a splash form,
    ''' and logs any failure so that it does not escape the worker.
    ''' </summary>
    Private Sub bwSplashy_DoWork(sender As Object, e As DoWorkEventArgs) Handles bwSplashy.DoWork
        Try
            Dim splash As frmSplashTrans = New frmSplashTrans
            splash.Show()
            splash.Close()
            splash.Dispose()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error bwSplashy_DoWork:  " & ex.Message)
        End Try
    End Sub

    Private Sub tmrClockUpdate_Tick(sender As Object, e As EventArgs) Handles tmrClockUpdate.Tick
        Call UpdateDateAndTime()
    End Sub

    ''' <summary>
    ''' Both strings use the current culture: an abbreviated month name with a two-digit day and
    ''' four-digit year, and a 12-hour clock with no leading zero on the hour plus the AM/PM
    ''' designator.
    ''' </summary>
    Private Sub UpdateDateAndTime()
        Try
            Dim CurrentTime As DateTime = DateTime.Now()
            Me.lblDate.Text = CurrentTime.ToString("MMM dd, yyyy")
            Me.lblTime.Text = CurrentTime.ToString("h:mm:ss tt")
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error UpdaetDateAndTime:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A caption such as "Wrk Ordr: 1234" loses its 9-character prefix "Wrk Ordr:", and Trim
    ''' removes the leftover space, giving "1234". Any other caption is used whole. Records are then
    ''' loaded by the tab's Name, not its caption.
    ''' </summary>
    Private Sub tcMain_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tcMain.SelectedIndexChanged
        Try
            If tcMain.SelectedTab Is Nothing = False Then
                'Get the new PCWO that was selected
                If tcMain.SelectedTab.Text.StartsWith("Wrk Ordr:") Then
                    CurrentPCWO = tcMain.SelectedTab.Text.Substring(9).Trim
                Else
                    CurrentPCWO = tcMain.SelectedTab.Text
                End If
                LoadWorkGroupRecords(tcMain.SelectedTab.Name)
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error tcMain_SelectedIndexChanged:  " & ex.Message)
            MsgBox(SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub LV_Double_Click(sender As Object, e As EventArgs)
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Every tab shares the single lvTemplate ListView, so each call empties it and adds it to the
    ''' selected tab. Adding a control to a new parent takes it off its old one, so only the
    ''' selected tab shows records.
    ''' </summary>
    Private Sub LoadWorkGroupRecords(ByVal WorkGroup As String)
        Try
            ' Without a core service nothing can be queried. Disabling and then re-enabling
            ' tmrLastID restarts its interval from zero before the status message appears.
            If CoreService Is Nothing Then
                tmrLastID.Enabled = False
                tmrLastID.Enabled = True
                tsslMessage.Text = "Can't load work groups.  DB Error"
                Exit Sub
            End If
            Dim FMAR As List(Of TorsaTiaCoreService.ActivityRecord) = Nothing
            Dim WorkTab As TabPage = tcMain.SelectedTab
            WorkTab.Controls.Clear()
            Dim LV As ListView = lvTemplate
            LV.Items.Clear()
            Dim lvItem As ListViewItem
            ' One group per entry in AllPCWOs is added, with the header "Wrk Ordr: " plus the work
            ' order. Each record joins the group whose header matches its PCWO, and a record with
            ' no matching header stays ungrouped.
            If WorkGroup = "All Checked Out Devices" Then
                FMAR = TorsaTiaCoreService.ActivityRecord.GetActivityAllWorkGroups(CurrentZone)
                For Each PCWO In AllPCWOs
                    LV.Groups.Add(New ListViewGroup("Wrk Ordr: " & PCWO))
                Next
                For Each rec In FMAR
                    ' Quantity is changed on the record itself, so a zero or negative quantity is
                    ' stored and shown as 1.
                    If rec.Quantity < 1 Then rec.Quantity = 1
                    lvItem = CreateListViewItem(rec)
                    lvItem.Tag = rec
                    ' The loop does not stop at a match, so if two groups share a header the
                    ' record ends up in the last one.
                    For Each tVGroup As ListViewGroup In LV.Groups
                        If tVGroup.Header = "Wrk Ordr: " & rec.PCWO Then
                            lvItem.Group = tVGroup
                        End If
                    Next
                    LV.Items.Add(lvItem)
                Next
            Else
                ' The begin date is passed as month/day/year text, whatever the current culture.
                FMAR = TorsaTiaCoreService.ActivityRecord.GetActivityInZone(WorkGroup, CurrentZone, App.Configuration.BeginDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture))
                ' The single-work-group view is shown ungrouped. If the query returns Nothing, the
                ' list stays empty.
                LV.Groups.Clear()
                If FMAR Is Nothing = False Then
                    For Each rec In FMAR
                        If rec.Quantity < 1 Then rec.Quantity = 1
                        lvItem = CreateListViewItem(rec)
                        lvItem.Tag = rec
                        LV.Items.Add(lvItem)
                    Next
                End If
            End If
            LV.Dock = DockStyle.Fill
            ' For example, the work group "Bay3" gives the name "LVBay3".
            LV.Name = "LV" & WorkGroup
            WorkTab.Controls.Add(LV)
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error LoadWorkGroupRecords:  " & ex.Message)
            MsgBox(SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The columns depend on CurrentState. EmployeeBadge and IDLE give five columns: tool id,
    ''' description, date out, full name and remarks. Every other state inserts the maintenance due
    ''' date as a sixth, third column. Without a ToolRec, placeholder text (and an empty due date)
    ''' keeps the remaining columns in the same positions. On an exception the error is logged and
    ''' Nothing is returned.
    ''' </summary>
    Private Function CreateListViewItem(ByVal FMAR As TorsaTiaCoreService.ActivityRecord) As ListViewItem
        'Check for tool status
        Try
            Dim lvItem As ListViewItem
            If FMAR.ToolRec Is Nothing = False Then
                Select Case CurrentState
                    Case AppState.EmployeeBadge
                        lvItem = New ListViewItem(New String() {FMAR.ToolRec.ToolId, FMAR.ToolRec.Description, FMAR.DateOut, FMAR.FirstName & " " & FMAR.LastName, FMAR.Remarks})
                    Case AppState.IDLE
                        lvItem = New ListViewItem(New String() {FMAR.ToolRec.ToolId, FMAR.ToolRec.Description, FMAR.DateOut, FMAR.FirstName & " " & FMAR.LastName, FMAR.Remarks})
                    Case Else
                        lvItem = New ListViewItem(New String() {FMAR.ToolRec.ToolId, FMAR.ToolRec.Description, FMAR.ToolRec.MaintDueDate.ToString, FMAR.DateOut, FMAR.FirstName & " " & FMAR.LastName, FMAR.Remarks})
                End Select
            Else
                Select Case CurrentState
                    Case AppState.EmployeeBadge
                        lvItem = New ListViewItem(New String() {"No Tool ID", "No description", FMAR.DateOut, FMAR.FirstName & " " & FMAR.LastName, FMAR.Remarks})
                    Case AppState.IDLE
                        lvItem = New ListViewItem(New String() {"No Tool ID", "No description", FMAR.DateOut, FMAR.FirstName & " " & FMAR.LastName, FMAR.Remarks})
                    Case Else
                        lvItem = New ListViewItem(New String() {"No Tool ID", "No description", "", FMAR.DateOut, FMAR.FirstName & " " & FMAR.LastName, FMAR.Remarks})
                End Select
            End If
            lvItem.Tag = FMAR
            Return lvItem
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error creating listviewitem:  " & ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The record passed in is changed in place. Quantity is raised to at least 1. The person
    ''' checking out, when set, always replaces the name. Otherwise a blank first name is filled
    ''' from the person checking in.
    ''' </summary>
    Private Sub AddRecordToCheckInOutListView(ByVal FMAR As ActivityRecord, ByVal Clr As Drawing.Color, Optional ByVal ItemSelected As Boolean = False)
        Dim isFound As Boolean = True
        Dim LVItem As ListViewItem = Nothing
        Try
            If FMAR Is Nothing = False Then
                If FMAR.Quantity < 1 Then FMAR.Quantity = 1
                ' A record with no tool record is counted as not found. In the CheckOut state this
                ' paints it Tomato, which overrides the colour passed in.
                If FMAR.ToolRec Is Nothing = True Then isFound = False
                If CurrentlyCheckingOut Is Nothing = False Then
                    FMAR.FirstName = CurrentlyCheckingOut.FirstName
                    FMAR.LastName = CurrentlyCheckingOut.LastName
                ElseIf FMAR.FirstName.Trim = "" AndAlso CurrentlyCheckingIn IsNot Nothing Then
                    FMAR.FirstName = CurrentlyCheckingIn.FirstName
                    FMAR.LastName = CurrentlyCheckingIn.LastName
                End If
                LVItem = CreateListViewItem(FMAR)
            End If
            LVItem.BackColor = Clr
            LVItem.Checked = True
            If CurrentState = AppState.CheckOut AndAlso isFound = False Then
                LVItem.BackColor = Drawing.Color.Tomato
            End If
            LVItem.Tag = FMAR
            Me.lvCheckInOut.Items.Add(LVItem)
            ' The new item is the last one, so index Count - 1 selects it.
            Me.lvCheckInOut.Items(Me.lvCheckInOut.Items.Count - 1).Selected = True
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error AddRecordToCheckInOutListView:  " & ex.Message)
            MsgBox("Error adding item to list:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Locking disables the detail controls, the check-in/out list, cancel, save-all and the zone
    ''' label; unlocking enables them again. The configuration is written in both cases.
    ''' </summary>
    Private Sub LockSystem(ByVal Lock As Boolean, ByVal LockType As String)
        Try
            If Lock = True Then
                DisableDetails()
            Else
                EnableDetails()
            End If
            App.Configuration.Write()
            Me.lvCheckInOut.Enabled = Not Lock
            Me.btnCancelCheckInOut.Enabled = Not Lock
            Me.btnSaveAll.Enabled = Not Lock
            Me.lblZoneValue.Enabled = Not Lock
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in LockSystem:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string on Cancel, so cancelling, like a blank or whitespace-only
    ''' answer, brings the prompt back. The accepted text is returned untrimmed. If an exception
    ''' escapes, an empty string is returned.
    ''' </summary>
    Private Function GetReason(ByVal pExceptionType As String) As String
        Dim Response As String = ""
        Try
            Do
                Dim strReason As String = InputBox(pExceptionType & vbCrLf & vbCrLf & "Please Enter an explanation for this.", "Policy Violation")
                If strReason.Trim = "" Then
                    MsgBox("This is an invalid response." & vbCrLf & "Please enter a response.", vbOKOnly, "Response Error")
                Else
                    Response = strReason
                End If
            Loop While Response.Trim = ""
        Catch ex As Exception
            MsgBox("Error in frmMain.GetReason" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Cyber Security Error")
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in frmMain.GetReason - {0}", ex.ToString)
        End Try
        Return Response
    End Function


#Region "Tool Grid Sub Routines"
    ''' <summary>
    ''' A zone must be chosen first. The badge fields are reset so GetEmployeeBadge must fill them
    ''' again; a cancelled read, or a blank employee id or name, sends the form back to IDLE.
    ''' CheckIn is set before any items are built, so CreateListViewItem uses its six-column layout.
    ''' </summary>
    Private Sub btnCheckInTools1_Click(sender As Object, e As EventArgs) Handles btnCheckInTools1.Click
        Dim FMARSet As List(Of ActivityRecord) = Nothing
        Try
            CancelTranaction = False
            If CurrentZone = "" Then
                tmrLastID.Enabled = False
                tmrLastID.Enabled = True
                tsslMessage.Text = "Please Select a Zone to Continue"
                CurrentState = AppState.IDLE
                Exit Sub
            End If
            CurrentlyCheckingIn = Nothing
            ReadBadge = Nothing
            GetEmployeeBadge("CHECKIN")
            If CurrentlyCheckingIn Is Nothing Then
                CurrentState = AppState.IDLE
                Exit Sub
            End If
            If CurrentlyCheckingIn.EmployeeId.Trim = "" Or CurrentlyCheckingIn.Name.Trim = "" Then
                CurrentState = AppState.IDLE
                Exit Sub
            End If

            CurrentState = AppState.CheckIn
            SysMgr.Enable_RFIDAutoScan()
            LastTagID = 0
            ' This runs when no tab change has yet set the work order. It derives the value from
            ' the selected tab in the same way as tcMain_SelectedIndexChanged.
            If CurrentPCWO Is Nothing Then
                If tcMain.SelectedTab.Text.StartsWith("Wrk Ordr:") Then
                    CurrentPCWO = tcMain.SelectedTab.Text.Substring(9).Trim
                Else
                    CurrentPCWO = tcMain.SelectedTab.Text
                End If
            End If
            Dim strPCWO As String = ""
            If CurrentPCWO <> "All Checked Out Devices" Then
                strPCWO = CurrentPCWO
            Else
                strPCWO = "All Checked Out Devices"
            End If
            ' The work-order text decides which query runs: all work groups in the zone, or one
            ' work group from the configured begin date.
            If strPCWO = "All Checked Out Devices" Then
                FMARSet = ActivityRecord.GetActivityAllWorkGroups(CurrentZone)
            Else
                FMARSet = ActivityRecord.GetActivityInZone(strPCWO, CurrentZone, App.Configuration.BeginDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture))
            End If

            SetCheckInOutPanel()
            If FMARSet Is Nothing = False Then
                ' Records checked out by this employee are added in yellow. An administrator also
                ' gets everyone else's records in white, while other users see only their own.
                For Each rec In FMARSet
                    If rec.EmployeeIdOut = CurrentlyCheckingIn.EmployeeId Then
                        AddRecordToCheckInOutListView(rec, Drawing.Color.Yellow)
                    ElseIf CurrentlyCheckingIn.Administrator Then
                        AddRecordToCheckInOutListView(rec, Drawing.Color.White)
                    End If

                Next
            End If

        Catch ex As Exception
            MsgBox(SystemManager.getFullErrorMessage(ex), , "Error Checking In")
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in btnCheckInTools1_Click:  " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Works like check-in: it needs a zone and a badge with a non-blank id and name, and anything
    ''' else returns the form to IDLE. Check-out starts with an empty list, and its CheckOut state
    ''' makes later additions without a tool record show in Tomato.
    ''' </summary>
    Private Sub btnCheckOutTools1_Click(sender As Object, e As EventArgs) Handles btnCheckOutTools1.Click
        Try
            CancelTranaction = False
            If CurrentZone = "" Then
                tmrLastID.Enabled = False
                tmrLastID.Enabled = True
                tsslMessage.Text = "Please Select a Zone to Continue"
                CurrentState = AppState.IDLE
                Exit Sub
            End If
            CurrentlyCheckingOut = Nothing
            If ReadBadge Is Nothing = False Then ReadBadge = Nothing
            GetEmployeeBadge("CHECKOUT")
            If CurrentlyCheckingOut Is Nothing Then
                CurrentState = AppState.IDLE
                Exit Sub
            End If
            If CurrentlyCheckingOut.EmployeeId.Trim = "" Or CurrentlyCheckingOut.Name.Trim = "" Then
                CurrentState = AppState.IDLE
                Exit Sub
            End If

            CurrentState = AppState.CheckOut
            LastTagID = 0
            SetCheckInOutPanel()
            ' If enabling auto-scan fails here, the failure is ignored so the check-out panel
            ' stays open.
            Try
                SysMgr.Enable_RFIDAutoScan()
            Catch ex As Exception
                Application.DoEvents()
            End Try
        Catch ex As Exception
            MsgBox(SystemManager.getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in btnCheckOutTools1_Click:  " & ex.Message)
        End Try
    End Sub

#End Region

#Region "System Manager Section"
    ''' <summary>
    ''' A call from a worker thread is re-posted to the UI thread with the same arguments. When the
    ''' reader is not valid and the user answers Yes, the validation code is stored and written as
    ''' the ActivationKey. Then the setup dialog opens at its activation page, and the reader is
    ''' started again after the dialog closes. Answering No does nothing more.
    ''' </summary>
    Private Sub ReaderValidaton(ByVal isValid As Boolean, ByVal ErrorMess As String) Handles SysMgr.LicenseValidation
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New SystemManager.LicenseValidationDelegate(AddressOf ReaderValidaton), New Object() {isValid, ErrorMess})
            Else
                If isValid = False Then
                    If MsgBox("The Reader has not been licensed to run with this software." & vbCrLf &
                          "Send the following Validation Code to Northen Apex to receive a License Key for this RFID Reader." & vbCrLf &
                          ErrorMess & vbCrLf &
                          "Click Yes to display the Setup Activation screen.", MsgBoxStyle.YesNo, "Licensing Issue") = MsgBoxResult.Yes Then
                        Using frmSetup As New frmSetup
                            frmSetup.tpActivation.Show()
                            frmSetup.tpActivation.Focus()
                            App.Configuration.ActivationKey = ErrorMess
                            App.Configuration.Write()
                            frmSetup.ShowActivationPage = True
                            frmSetup.ShowDialog()
                        End Using
                        StartUpReader()
                    End If
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in ReaderValidaton:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Any status other than ReadingTag stops the scanning flash before the status label changes.
    ''' ReadingTag starts the flash again after its label is set. A status not listed here changes
    ''' only ReaderStatus and the flash.
    ''' </summary>
    Private Sub StatusChange(ByVal sender As SystemManager, ByVal Status As SystemManager.CtrlState) Handles SysMgr.StatusChange
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New SystemManager.StatusChangeDelegate(AddressOf StatusChange), New Object() {sender, Status})
            Else
                If Status <> SystemManager.CtrlState.ReadingTag Then FlashRFIDScanning(False)
                ReaderStatus = Status
                Select Case Status
                    Case SystemManager.CtrlState.Faulted
                        Me.tsslReaderStatus.Text = "Error"
                        Me.tsslReaderStatus.ForeColor = Drawing.Color.White
                        Me.tsslReaderStatus.BackColor = Drawing.Color.Red
                    Case SystemManager.CtrlState.ReadingTag
                        Me.tsslReaderStatus.Text = "(( Scanning ))"
                        Me.tsslReaderStatus.ForeColor = Drawing.Color.Black
                        Me.tsslReaderStatus.BackColor = Drawing.Color.LimeGreen
                    Case SystemManager.CtrlState.OnLine, SystemManager.CtrlState.Idle
                        Me.tsslReaderStatus.Text = "On-Line"
                        Me.tsslReaderStatus.ForeColor = Drawing.Color.Black
                        Me.tsslReaderStatus.BackColor = Drawing.Color.LimeGreen
                        ' Coming online or going idle keeps a check-in or check-out in progress.
                        ' Any other state drops back to IDLE, and auto-scan is enabled again.
                        If CurrentState <> AppState.CheckIn And CurrentState <> AppState.CheckOut Then
                            CurrentState = AppState.IDLE
                        End If
                        SysMgr.Enable_RFIDAutoScan()
                    Case SystemManager.CtrlState.Stopped
                        Me.tsslReaderStatus.Text = "Stopped"
                        Me.tsslReaderStatus.ForeColor = Drawing.Color.White
                        Me.tsslReaderStatus.BackColor = Drawing.Color.Red
                    Case SystemManager.CtrlState.Initializing
                        Me.tsslReaderStatus.Text = "Initializing"
                        Me.tsslReaderStatus.ForeColor = Drawing.Color.Black
                        Me.tsslReaderStatus.BackColor = Drawing.Color.LimeGreen
                End Select
                If Status = SystemManager.CtrlState.ReadingTag Then FlashRFIDScanning(True)
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in StatusChange:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Once on the UI thread, the tags are copied into a new TIDList, so later changes to the
    ''' event's list do not reach what HandleTagRead processes.
    ''' </summary>
    Private Sub HandleRFIDTagRead(TagList As List(Of String)) Handles SysMgr.TagRead
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New SystemManager.TagReadDelegate(AddressOf HandleRFIDTagRead), New Object() {TagList})
            Else
                TIDList = New List(Of String)
                TIDList.Clear()
                For Each tag As String In TagList
                    TIDList.Add(tag)
                Next
                Call HandleTagRead(TIDList)
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in HandleRFIDTagRead:  " & ex.ToString)
        End Try
    End Sub


#End Region

End Class
