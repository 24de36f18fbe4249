' Menu and button handlers for the main window, kept in a partial class of frmMain. Several
' handlers stop the RFID reader through SysMgr before showing a modal dialog and start it again
' afterwards. Tag initialization goes further: it drops SysMgr and builds a new SystemManager,
' which is why DisplayMarkToolAs hands SysMgr to its dialog on every show. GetEmployeeBadge is the
' shared badge flow for sign-in, sign-out, check-in, check-out and unlock. It reads a badge,
' updates CurrentUsers and the login log, then enables or disables the menus by how many users are
' signed in. A manual check-in needs CurrentlyCheckingIn, which only a badge check-in sets, and
' the maintenance item runs the WaitFor dialog before DisplayMarkToolAs.
Imports System.ComponentModel
Imports RenleTro
Imports RenleTro.RFID
Imports System.Threading
Imports RenleTro.Logger
Imports DormeTro.TorsaTiaCoreService
Imports System.Runtime.Serialization.Formatters

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Opens the asset editor with the reader fully torn down. SysMgr is shut down and set to
    ''' Nothing, then rebuilt with StartUpReader once the dialog has closed.
    ''' </summary>
    Private Sub TagInitializationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TagInitializationToolStripMenuItem.Click
        Dim frmEditType As frmEditAsset
        '--- Ensure that the form runs in a USING Block that will self-dispose the form when it completes its run
        SysMgr.ShutdownReader()
        ' Lets pending window messages run after the reader shutdown, before the reference is
        ' dropped.
        Application.DoEvents()
        ' Clearing SysMgr is what makes the check after the dialog build a fresh SystemManager.
        SysMgr = Nothing
        frmEditType = New frmEditAsset
        Try
            Using frmEditType
                frmEditType.Width = Width
                '--- Form is displayed in the bottom-left of the parent form
                frmEditType.Left = Left
                ' Lines the child's bottom edge up with the parent's. For example, parent Top 100
                ' and Height 800 with a child 300 high gives Top 100 + 500 = 600, so the child
                ' ends at 900 like the parent.
                frmEditType.Top = Top + (Height - frmEditType.Height)
                ' Disposal happens at End Using whatever the dialog result is.
                If frmEditType.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    frmEditType.Close()

                End If
            End Using
            If SysMgr Is Nothing Then
                SysMgr = New SystemManager
                StartUpReader()
            End If
            ' An exception here is reported in a message box, not logged.
            Application.DoEvents()
        Catch ex As Exception
            MsgBox("Error Initializing Edit Cyber Device screen" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Unlike tag initialization, this keeps the same SysMgr and restarts its reader with
    ''' Startup_RFIDReader after the inventory dialog closes.
    ''' </summary>
    Private Sub InventoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InventoryToolStripMenuItem.Click
        Try
            SysMgr.ShutdownReader()
            Application.DoEvents()
            Dim InvForm As New frmInventory
            Using InvForm
                ' The inventory form works on whatever zone Globals.CurrentZone holds when the
                ' menu is clicked.
                InvForm.InventoryZone = Globals.CurrentZone
                InvForm.ShowDialog()
            End Using
            SysMgr.Startup_RFIDReader()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Exception, "Error in InventoryToolStripMenuItem_Click:  " & ex.Message)
        End Try
    End Sub

    Private Sub EditRemarksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditRemarksToolStripMenuItem.Click
        Try
            Dim remarks As New frmEditRemarks
            remarks.ShowDialog()
            ' Reloads the remark list from the core service after editing, so the remark picker
            ' shows the changes.
            Globals.AllRemarks = Globals.CoreService.GetAllRemarks()
        Catch ex As Exception
            MsgBox(SystemManager.getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.Exception, "Error in EditRemarksToolStripMenuItem_Click:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row from the list view only; nothing here writes to the core service.
    ''' </summary>
    Private Sub DeleteItemFromCheckInOut_Click(sender As Object, e As EventArgs) Handles DeleteItemFromCheckInOut.Click
        Try
            ' If no row is selected, SelectedItems(0) throws; the catch then shows the error and
            ' logs it.
            Dim act_rec As ActivityRecord = CType(lvCheckInOut.SelectedItems(0).Tag, ActivityRecord)
            If MsgBox("This will remove:  '" & act_rec.ToolRec.Description & "' from the list of items.  Continue?", MsgBoxStyle.YesNo, "Remove Item") = MsgBoxResult.Yes Then
                Me.lvCheckInOut.SelectedItems(0).Remove()
            End If
            ' Detail fields are cleared whether or not the user confirmed the removal.
            Call ClearDetailFields()
        Catch ex As Exception
            MsgBox(SystemManager.getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.Exception, "Error in DeleteItemFromCheckInOut_Click:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lays the remark list over the button as a 380 by 100 pop-up and refills it from AllRemarks
    ''' on each click. With an empty list it shows a message instead.
    ''' </summary>
    Private Sub btnSelectRemark_Click(sender As Object, e As EventArgs) Handles btnSelectRemark.Click
        If AllRemarks.Count > 0 Then
            lstRemarks.Location = btnSelectRemark.Location
            lstRemarks.Size = New System.Drawing.Size(380, 100)
            lstRemarks.Visible = True
            lstRemarks.BringToFront()
            ' Refilling from scratch keeps the list in step with AllRemarks after an edit through
            ' EditRemarksToolStripMenuItem.
            lstRemarks.Items.Clear()
            For Each remark As String In AllRemarks
                lstRemarks.Items.Add(remark)
            Next
        Else
            MsgBox("At least one remark needs to be selectable from the database to open this list.", MsgBoxStyle.OkOnly, "No Saved Remarks")
        End If

    End Sub

    ''' <summary>
    ''' Hiding on lost focus lets a click anywhere else dismiss the pop-up without picking a remark.
    ''' </summary>
    Private Sub lstRemarks_LostFocus(sender As Object, e As EventArgs) Handles lstRemarks.LostFocus
        lstRemarks.Visible = False
    End Sub

    Private Sub lstRemarks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstRemarks.SelectedIndexChanged
        ' Clearing the items or the selection can raise this event with nothing selected, so that
        ' case is ignored.
        If lstRemarks.SelectedItems.Count = 0 Then Return
        ' The chosen remark replaces any text already in the remarks box.
        txtRemarks.Text = lstRemarks.SelectedItems(0)
        lstRemarks.Visible = False

    End Sub

    ''' <summary>
    ''' pTypeOfScan chooses the flow: INIT-SIGNIN, SIGNIN, CHECKOUT, CHECKIN, SIGNOUT, CKINLOCK or
    ''' CKOUTLOCK. Any other string still shows the badge dialog, matches no branch, and goes
    ''' straight to the menu update. The early Return paths skip both the menu update and the
    ''' ReadBadge reset at the end.
    ''' </summary>
    Private Sub GetEmployeeBadge(pTypeOfScan As String)
        Try
            CurrentState = AppState.EmployeeBadge
            Dim empRec As EmployeeRecord = Nothing
            ReadBadge = Nothing
            ' frmReadBadge is the form's default instance here, so the same form object is reused
            ' on every call.
            If ReadBadge Is Nothing Then ReadBadge = frmReadBadge
            ReadBadge.RequestType = "EMPLOYEE"

            ' This first pass only sets the prompt and the request type. Check-in and check-out
            ' ask for "EMPLOYEE-CHK"; the empty cases keep "EMPLOYEE" and whatever label text the
            ' dialog already had.
            Select Case pTypeOfScan
                Case "INIT-SIGNIN"
                Case "SIGNIN"
                    ReadBadge.SetLabelText("Scan an Employee Bar Code or Enter the Employee ID to continue.")
                Case "CHECKOUT"
                    ReadBadge.SetLabelText("Scan an Employee Bar Code or Enter the Employee ID to begin the Check-Out process")
                    ReadBadge.RequestType = "EMPLOYEE-CHK"
                Case "CHECKIN"
                    ReadBadge.SetLabelText("Scan an Employee Bar Code or Enter the Employee ID to begin the Check-In process")
                    ReadBadge.RequestType = "EMPLOYEE-CHK"
                Case "SIGNOUT"
                Case "CKINLOCK"
                Case "CKOUTLOCK"
            End Select
            If pTypeOfScan = "INIT-SIGNIN" Then
                ' Pre-fills badge id "0", the same id the branch below makes administrator when no
                ' administrator exists.
                ReadBadge.txtBadgeNumber.Text = "0"
            End If
            ' Sign-out works on the users already signed in, so no badge is read and empRec stays
            ' Nothing.
            If pTypeOfScan <> "SIGNOUT" Then
                ReadBadge.txtBadgeNumber.Focus()
                ReadBadge.ShowDialog()
                empRec = ReadBadge.EmpRec
            End If

            Select Case pTypeOfScan
                Case "INIT-SIGNIN"
                    If empRec IsNot Nothing Then
                        ' A record with blank first and last names counts as no user, and the
                        ' window stays read-only.
                        If empRec.FirstName = "" And empRec.LastName = "" Then
                            Globals.IsReadOnly = True
                        Else
                            If CurrentUsers Is Nothing Then CurrentUsers = New List(Of EmployeeRecord)
                            CurrentUsers.Add(empRec)
                            CoreService.InsertUserLogin(empRec, "I")
                            Globals.IsReadOnly = False
                            SignOutToolStripMenuItem1.Enabled = True
                            ' One-time bootstrap: only when no administrator exists and this is
                            ' employee 0 does the record get the Administrator flag and get saved.
                            If Not EmployeeRecord.AdminIsPresent Then
                                If empRec.EmployeeId = 0 Then
                                    empRec.Administrator = True
                                    If Not EmployeeRecord.UpdateEmployee(empRec) Then
                                        MsgBox("Error Updating Employee Record.  Employee Name: " & empRec.FullName, MsgBoxStyle.Exclamation, "Sign In Error")
                                    Else
                                        MsgBox("There are no Administrators in the system." & vbCrLf & _
                                               "The default logon has been set as Admin." & vbCrLf & vbCrLf & _
                                               "Recommend:  Add an Administrator and remove Admin capability from default employee id 0", MsgBoxStyle.Exclamation, "Set up Issue")
                                    End If
                                End If
                            End If
                        End If
                    Else
                        Globals.IsReadOnly = True
                    End If
                Case "SIGNIN"
                    If empRec IsNot Nothing Then
                        If empRec.FirstName = "" And empRec.LastName = "" Then
                            Globals.IsReadOnly = True
                        Else
                            If CurrentUsers Is Nothing Then CurrentUsers = New List(Of EmployeeRecord)
                            CurrentUsers.Add(empRec)
                            CoreService.InsertUserLogin(empRec, "I")
                            Globals.IsReadOnly = False
                            SignOutToolStripMenuItem1.Enabled = True
                        End If
                    Else
                        Globals.IsReadOnly = True
                        ' ReadBadgeResult tells a cancelled dialog apart from a badge that matched
                        ' no employee, so the status bar shows the right message.
                        If ReadBadge.ReadBadgeResult = frmReadBadge.ReadBadgeStatus.Cancelled Then
                            tsslMessage.Text = "Action Cancelled"
                        Else
                            tsslMessage.Text = "Can't find Employee credentials"
                        End If
                    End If
                Case "CHECKOUT"
                    If ReadBadge.EmpRec Is Nothing Then
                        ' Turning the timer off and on again restarts its countdown.
                        tmrLastID.Enabled = False
                        tmrLastID.Enabled = True
                        If ReadBadge.ReadBadgeResult = frmReadBadge.ReadBadgeStatus.Cancelled Then
                            tsslMessage.Text = "Action Cancelled"
                        Else
                            tsslMessage.Text = "Can't find Employee credentials"
                        End If
                        Return

                    ElseIf ReadBadge.EmpRec.EmployeeId.Trim <> "" And ReadBadge.EmpRec.Name.Trim <> "" Then
                        ' CurrentlyCheckingOut keeps this badge's employee for the rest of the
                        ' check-out.
                        CurrentlyCheckingOut = ReadBadge.EmpRec
                        Me.lblWorkerName.Text = CurrentlyCheckingOut.FirstName & " " & CurrentlyCheckingOut.LastName
                    Else
                        tmrLastID.Enabled = False
                        tmrLastID.Enabled = True
                        tsslMessage.Text = "Employee Id and/or Name is not set"
                        Return
                    End If

                Case "CHECKIN"
                    If ReadBadge.EmpRec IsNot Nothing Then
                        ' CurrentlyCheckingIn is what btnManualCheckIn_Click later copies names
                        ' from.
                        CurrentlyCheckingIn = ReadBadge.EmpRec
                        Me.lblWorkerName.Text = CurrentlyCheckingIn.FirstName & " " & CurrentlyCheckingIn.LastName
                    Else
                        tmrLastID.Enabled = False
                        tmrLastID.Enabled = True
                        If ReadBadge.ReadBadgeResult = frmReadBadge.ReadBadgeStatus.Cancelled Then
                            tsslMessage.Text = "Action Cancelled"
                        Else
                            tsslMessage.Text = "Can't find Employee credentials"
                        End If
                        Return
                    End If

                Case "SIGNOUT"
                    If CurrentUsers IsNot Nothing Then
                        If CurrentUsers.Count > 0 Then
                            Dim usr_rec As EmployeeRecord
                            ' Walks backwards so RemoveAt never shifts an index not yet visited.
                            ' With two users, ctr runs 1 then 0, and each user gets an "O" login
                            ' record before removal.
                            For ctr As Integer = CurrentUsers.Count - 1 To 0 Step -1
                                usr_rec = CurrentUsers(ctr)
                                CoreService.InsertUserLogin(usr_rec, "O")
                                CurrentUsers.RemoveAt(ctr)
                            Next
                            Globals.IsReadOnly = True
                            SignInToolStripMenuItem1.Enabled = True
                        End If
                    End If
                Case "CKINLOCK"
                    ' Only an administrator's badge unlocks; the successful unlock is logged with
                    ' code "L". CKOUTLOCK below does exactly the same.
                    If empRec IsNot Nothing AndAlso empRec.Administrator Then
                        LockSystem(False, "UNLOCKED")
                        CoreService.InsertUserLogin(empRec, "L")
                        tsslMessage.Text = "Application UnLocked"
                    Else
                        tsslMessage.Text = "UNLOCK FAILED"
                        Return
                    End If
                Case "CKOUTLOCK"
                    If empRec IsNot Nothing AndAlso empRec.Administrator Then
                        LockSystem(False, "UNLOCKED")
                        CoreService.InsertUserLogin(empRec, "L")
                        tsslMessage.Text = "Application UnLocked"
                    Else
                        tsslMessage.Text = "UNLOCK FAILED"
                        Return
                    End If
            End Select

            ' Menu access follows the number of signed-in users. With exactly one user, the check
            ' buttons are on and admin items follow that user's Administrator flag. With none,
            ' everything is off. With more than one, admin items are off, the check buttons stay
            ' as they were, and an error is logged.
            If CurrentUsers IsNot Nothing Then

                ' Sign-in from the menu signs everyone out first, so a second sign-in goes 1 to 0
                ' to 1 and lands here.
                If CurrentUsers.Count = 1 Then
                    Dim usr_rec As EmployeeRecord = CurrentUsers(0)
                    btnCheckInTools1.Enabled = True
                    btnCheckOutTools1.Enabled = True
                    EditRemarksToolStripMenuItem.Enabled = usr_rec.Administrator
                    EditToolListToolStripMenuItem.Enabled = usr_rec.Administrator
                    EditWorkGroupsToolStripMenuItem.Enabled = usr_rec.Administrator
                    EditZonesMenuItem.Enabled = usr_rec.Administrator
                    InventoryToolStripMenuItem.Enabled = usr_rec.Administrator
                    TagInitializationToolStripMenuItem.Enabled = usr_rec.Administrator
                    ToolStripMenuEditDevTypes.Enabled = usr_rec.Administrator
                    SettingsToolStripMenuItem.Enabled = usr_rec.Administrator
                    ReportsToolStripMenuItem.Enabled = usr_rec.Administrator
                    SendToRetrnFrmMaintenanceToolStripMenuItem.Enabled = usr_rec.Administrator
                    CurrentUserToolStripMenuItem.Text = "Current User:" & vbCrLf &
                                                               CurrentUsers(0).FirstName & " " &
                                                               CurrentUsers(0).LastName
                ElseIf CurrentUsers.Count = 0 Then
                    EditRemarksToolStripMenuItem.Enabled = False
                    EditToolListToolStripMenuItem.Enabled = False
                    EditWorkGroupsToolStripMenuItem.Enabled = False
                    EditZonesMenuItem.Enabled = False
                    ToolStripMenuEditDevTypes.Enabled = False
                    InventoryToolStripMenuItem.Enabled = False
                    TagInitializationToolStripMenuItem.Enabled = False
                    SendToRetrnFrmMaintenanceToolStripMenuItem.Enabled = False
                    SettingsToolStripMenuItem.Enabled = False
                    ReportsToolStripMenuItem.Enabled = False
                    btnCheckInTools1.Enabled = False
                    btnCheckOutTools1.Enabled = False
                    lvTemplate.Enabled = False
                    CurrentUserToolStripMenuItem.Text = "Current User:" & vbCrLf & _
                                                               "None - Please sign in"
                Else
                    EditRemarksToolStripMenuItem.Enabled = False
                    EditToolListToolStripMenuItem.Enabled = False
                    EditWorkGroupsToolStripMenuItem.Enabled = False
                    EditZonesMenuItem.Enabled = False
                    ToolStripMenuEditDevTypes.Enabled = False
                    InventoryToolStripMenuItem.Enabled = False
                    TagInitializationToolStripMenuItem.Enabled = False
                    SendToRetrnFrmMaintenanceToolStripMenuItem.Enabled = False
                    SettingsToolStripMenuItem.Enabled = False
                    ReportsToolStripMenuItem.Enabled = False

                    CurrentUserToolStripMenuItem.Text = "Current User:"
                    AppLogger.LogMsg(LogLevel.Error, "frmMain.GetEmployeeBadge Problem multiple Current Users: count={0}", CurrentUsers.Count.ToString)
                End If
            End If

            ' Only reached on a full pass; the Return branches above leave Globals.ReadBadge as it
            ' was.
            If Globals.ReadBadge IsNot Nothing Then Globals.ReadBadge = Nothing
        Catch ex As Exception
            ' Failures are logged only; the user sees no message.
            AppLogger.LogMsgUncond(LogLevel.Exception, "Error in GetEmployeeBadge:  " & ex.Message)
        End Try
    End Sub

    Private Sub SignInToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SignInToolStripMenuItem1.Click
        ' Signs out every current user first, so a new sign-in replaces the old one instead of
        ' giving two users.
        If CurrentUsers IsNot Nothing AndAlso CurrentUsers.Count > 0 Then GetEmployeeBadge("SIGNOUT")
        GetEmployeeBadge("SIGNIN")
        ' GetEmployeeBadge sets the EmployeeBadge state, so the state is returned to IDLE
        ' afterwards.
        Globals.CurrentState = AppState.IDLE
    End Sub

    Private Sub SignOutToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SignOutToolStripMenuItem1.Click
        GetEmployeeBadge("SIGNOUT")
        Globals.CurrentState = AppState.IDLE
    End Sub

    Private Sub EditZonesMenuItem_Click(sender As Object, e As EventArgs) Handles EditZonesMenuItem.Click
        Dim frmEditZones As frmEditITStorageArea
        frmEditZones = New frmEditITStorageArea
        ' Opens at the main window's top-left corner; with no Try block here, an exception from
        ' the dialog goes to the caller.
        With frmEditZones
            .Top = Me.Top
            .Left = Me.Left
        End With
        frmEditZones.ShowDialog()
        frmEditZones.Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' RunWorkerAsync throws if the worker is already running, so a second About click while
        ' the splash is busy does nothing.
        If bwSplashy.IsBusy <> True Then
            bwSplashy.RunWorkerAsync()
        End If
    End Sub

    Private Sub ReportsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReportsToolStripMenuItem.Click
        Try
            Dim frmReports As New frmDXReports
            frmReports.ShowDialog()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Exception, "Error in ReportsToolStripMenuItem_Click:  " & ex.Message)
        End Try

    End Sub

    Private Sub ToolStripMenuEditDevTypes_Click(sender As Object, e As EventArgs) Handles ToolStripMenuEditDevTypes.Click
        Try
            ' Positioned at the main window's top-left like the zone editor; errors are logged
            ' only.
            Dim frmEditType As New frmEditDeviceType
            With frmEditType
                .Top = Me.Top
                .Left = Me.Left
            End With
            frmEditType.ShowDialog()
            frmEditType.Close()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Exception, "Error in ToolStripMenuEditDevTypes_Click:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Marks the selected row's tool as checked in by hand, using the names of the employee who
    ''' started the badge check-in. The row turns light green and the detail fields are refreshed.
    ''' </summary>
    Private Sub btnManualCheckIn_Click(sender As Object, e As EventArgs) Handles btnManualCheckIn.Click
        Dim act_rec As ActivityRecord = Nothing
        Try
            'Get activity record from item selected
            If lvCheckInOut.SelectedItems.Count = 0 Then
                MsgBox("A record must be selected to proceed.", MsgBoxStyle.OkOnly, "Check In Error")
            ElseIf Globals.CurrentlyCheckingIn Is Nothing Then
                ' The button can still show after a check-in has ended; the names below come from
                ' the check-in badge.
                MsgBox("Start a Check In with a badge before a manual check-in.", MsgBoxStyle.OkOnly, "Check In Error")
            Else
                ' SelectedItems(0) is only read once the count check above has passed.
                If lvCheckInOut.SelectedItems(0) Is Nothing Then
                    MsgBox("A record must be selected to proceed.", MsgBoxStyle.OkOnly, "Check In Error")
                    Return
                End If
                act_rec = CType(lvCheckInOut.SelectedItems(0).Tag, ActivityRecord)
                act_rec.ToolRec.Tool_Status = ToolRecord.ToolStatus.CheckedIn
                'use disposition of o.k.  Course of action does not apply for manual activity records
                act_rec.Disposition = 0
                act_rec.ActionCode = "I"c
                act_rec.FirstName = Globals.CurrentlyCheckingIn.FirstName
                act_rec.LastName = Globals.CurrentlyCheckingIn.LastName
                lvCheckInOut.SelectedItems(0).Tag = act_rec
                lvCheckInOut.SelectedItems(0).BackColor = Color.LightGreen
                PopulateItemFields(act_rec)

            End If
        Catch ex As Exception
            ' Any failure ends the click silently, with no message and no log entry.
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Marks a tool as sent to or returned from maintenance. Auto-scan is turned on, the WaitFor
    ''' dialog waits for a tag, and then DisplayMarkToolAs opens the status form.
    ''' </summary>
    Private Sub SendToRetrnFrmMaintenanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SendToRetrnFrmMaintenanceToolStripMenuItem.Click
        Try
            ' Clears any earlier tag id so a stale read is not taken for the item being marked. It
            ' is cleared again after the flow ends.
            LastTagID = ""
            ' WaitFor is reused while it exists; DisplayMarkToolAs sets it to Nothing, so the next
            ' click builds a new one.
            If WaitFor Is Nothing Then WaitFor = New frmWaitForBadgeTag
            WaitFor.LabelText = "Tool or Item"
            CurrentState = AppState.EditTool
            If SysMgr.isAutoScanning = False Then SysMgr.Enable_RFIDAutoScan()
            WaitFor.ShowDialog()

            ' DisplayMarkToolAs uses ToolToChange if it is set by now; otherwise the form opens
            ' with no tool.
            Call DisplayMarkToolAs()
            LastTagID = ""
            CurrentState = AppState.IDLE

        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "frmMain.ChangeToolStatus_Click:  Error={0}", ex.ToString)
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reuses one MarkItemAs form across calls. The first time it is built with or without the
    ''' tool. Later calls push a non-null tool in through IncomingTool and SetIncomingTool; with no
    ''' tool, the reused form keeps what it last had.
    ''' </summary>
    Private Sub DisplayMarkToolAs()
        Try
            If MarkItemAs Is Nothing Then
                If ToolToChange IsNot Nothing Then
                    MarkItemAs = New frmMarkItemAs(ToolToChange)
                Else
                    MarkItemAs = New frmMarkItemAs
                End If
            Else
                If ToolToChange IsNot Nothing Then
                    MarkItemAs.IncomingTool = ToolToChange
                    MarkItemAs.SetIncomingTool()
                End If
            End If
            ' The form shares this window's SystemManager, set on each show because Tag
            ' Initialization replaces it.
            MarkItemAs.SysMgr = Me.SysMgr
            With MarkItemAs
                .Top = Me.Top
                .Left = Me.Left
                .Height = Me.Height
                .ShowDialog()
                ' Auto-scan is only needed while the status form is open, so it is turned off once
                ' the form closes.
                If SysMgr.isAutoScanning = True Then SysMgr.Disable_RFIDAutoScan()
                ' Reloads the checked-out list so status changes made in the form show at once.
                LoadWorkGroupRecords("All Checked Out Devices")
                ToolToChange = Nothing
                Globals.CurrentState = AppState.IDLE
                ' Closes WaitFor and drops the reference, and resets WaitForCancelled, so the next
                ' maintenance click starts clean.
                If Not WaitFor Is Nothing Then
                    WaitForCancelled = False
                    WaitFor.Close()
                    WaitFor = Nothing
                End If

            End With
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "frmMain.DisplayMarkToolAs:  Error={0}", ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a balloon from the tray icon with a requested timeout of 5000 ms; any failure is
    ''' logged only.
    ''' </summary>
    Private Sub ShowNotification(TitleText As String, MessText As String, iconType As ToolTipIcon)
        Try
            Me.NotifyInfo.BalloonTipText = MessText
            Me.NotifyInfo.BalloonTipTitle = TitleText
            Me.NotifyInfo.BalloonTipIcon = iconType
            Me.NotifyInfo.ShowBalloonTip(5000)
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Exception, "frmMain.ShowNotification:  Error={0}", ex.ToString)
        End Try
    End Sub

End Class
