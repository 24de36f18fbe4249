Imports Microsoft.VisualBasic.Logging
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Threading
Imports Westwind.Utilities
Imports DormeTro.SystemManager
Imports DormeTro.TorsaTiaCoreService
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID.Impinj
Imports RenleTro.Logger
Imports System.Configuration
Imports System.ComponentModel

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    'Represents any current PCWO Code that is set when Checking Out or Manually Checking-In items

    'No matter how many Tool_ID's a user may select from the Dropdown List for Checing OUT 
    'of items, we'll hold those comma separated values in this array

    ''' <summary>
    ''' Fills the detail panel from one activity record. PopulatingDetail is raised for the duration
    ''' so txtRemarks_Validating does not write half-filled fields back into the selected row.
    ''' </summary>
    Private Sub PopulateItemFields(ByVal FMR_AR As ActivityRecord)
        Try

            PopulatingDetail = True
            Select Case CurrentState
                Case AppState.CheckIn

                Case AppState.CheckOut
                    Dim TR As ToolRecord = FMR_AR.ToolRec
            End Select

            If FMR_AR IsNot Nothing Then
                lblTagID.Text = FMR_AR.TagID
                txtRemarks.Text = FMR_AR.Remarks
                If FMR_AR.ToolRec IsNot Nothing Then
                    txtDescription.Text = FMR_AR.ToolRec.Description
                    txtToolID.Text = FMR_AR.ToolRec.ToolId
                    'Last Actiivity Date
                    txtLastMaintDate.Text = FMR_AR.ToolRec.LastMaintDate.ToShortDateString
                    'Next Due Date
                    txtMaintDueDate.Text = FMR_AR.ToolRec.MaintDueDate.ToShortDateString
                    ' 1/1/1900 is the "no expected return date" value used throughout this form.
                    ' SaveItem's date check lets it through, and it is also passed to
                    ' UpdateToolStatus when no date applies.
                    If FMR_AR.ToolRec.ExpectedReturnDate = #1/1/1900# Then
                        'If no date is set, use current date
                        dtpExptdRtrnDte.Value = Date.Now
                    Else
                        dtpExptdRtrnDte.Value = FMR_AR.ToolRec.ExpectedReturnDate
                    End If
                Else
                    ' With no tool record, only the tool ID from the activity record can be shown.
                    ' Description is cleared and the return date defaults to today.
                    txtToolID.Text = FMR_AR.ToolId
                    txtDescription.Text = ""
                    dtpExptdRtrnDte.Value = Date.Now
                End If


            End If
            PopulatingDetail = False
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in PopulateItemFields:  {0}", SystemManager.getFullErrorMessage(ex))

        End Try

    End Sub

    Private Sub CbToolIDs_EditValueChanged(sender As Object, e As EventArgs) Handles cbToolIDs.EditValueChanged
        ' Splits the comma separated selection into single IDs and trims each one, so "A12, B7"
        ' gives {"A12", "B7"}. An empty selection gives one empty string rather than an empty
        ' array.
        ToolIDSearchList = cbToolIDs.EditValue.ToString.Split(","c)
        'Trim each element
        For idx As Integer = 0 To Me.ToolIDSearchList.Length - 1
            Me.ToolIDSearchList(idx) = Me.ToolIDSearchList(idx).Trim
        Next
    End Sub

    ''' <summary>
    ''' Any items that have been checked off in the ListView will be saved first
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSaveAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAll.Click

        'Will deal with any checked items that haven't yet been saved
        SysMgr.Disable_RFIDAutoScan()
        ' First saves the checked row that is currently shown in the detail panel, so unsaved
        ' edits there are not lost. If SaveItem rejects it, for example because of a past return
        ' date, the whole save stops before any record is written.
        Dim ar As ActivityRecord
        For Each item As ListViewItem In lvCheckInOut.Items
            If item.Checked Then
                ar = CType(item.Tag, ActivityRecord)
                If ar.TagID = lblTagID.Text.Trim() Then 'only save the currently displayed item
                    If Not SaveItem(item) Then
                        Exit Sub
                    End If
                End If

            End If
        Next

        Try
            Select Case CurrentState
                Case AppState.CheckIn
                    'First, check to see if all items are green (meaning they have come off
                    'Inventory List
                    For Each item As ListViewItem In lvCheckInOut.Items
                        'Loop through all ListView Items.
                        ar = CType(item.Tag, ActivityRecord)
                        ' In check-in every row counts, checked or not, and a single Tomato row
                        ' blocks the save. Returning here still runs the Finally block, but
                        ' CurrentState and the current users are left as they are.
                        If item.BackColor = Color.Tomato Then
                            MsgBox("Please make sure all the items in the list are green before trying to save")
                            Exit Sub
                        End If
                    Next

                    'At this point, we're assuming that all Tools are green (found) on the
                    'Current Inventory List and can be marked as checked IN.

                    For Each item As ListViewItem In lvCheckInOut.Items
                        ' Only LightGreen rows are written. Rows of any other colour are skipped
                        ' without a message.
                        If item.BackColor = Color.LightGreen Then
                            ar = CType(item.Tag, ActivityRecord)
                            ar.ActionCode = "I"c
                            ar.EmployeeIdIn = CurrentlyCheckingIn.EmployeeId
                            ar.ToolRec.Tool_Status = ToolRecord.ToolStatus.CheckedIn

                            ' A failed disposition update is only reported. The tool status update
                            ' below still runs for the same row.
                            If Not ActivityRecord.UpdateRecordDisposition(ar, 0, True) Then
                                MsgBox("Update failed for Device ID " & ar.ToolId)
                            End If

                            'Update Tool Status in core db
                            If UpdateToolStatus(ar.ToolRec, CurrentlyCheckingIn.EmployeeId, ar.Zone,
                                                CurrentPCWO, #1/1/1900#) < 1 Then
                                MsgBox("There was an error updating the Device Status: " & ar.ToolRec.Description,
                                       MsgBoxStyle.Critical, Text & " - Error")
                            End If
                        End If
                    Next

                    pnlCheckInOut.Visible = False

                Case AppState.CheckOut
                    'First, check to see if any items are highlighted.  If so, then we'll
                    'assume that an rfid_tag was picked up that did not match or there was 
                    'an error scanning an item
                    For Each item As ListViewItem In lvCheckInOut.Items
                        ' Unlike check-in, only checked rows are inspected here, so an unchecked
                        ' Tomato row does not block the save.
                        If item.Checked Then
                            ar = CType(item.Tag, ActivityRecord)
                            If item.BackColor = Color.Tomato Then
                                MsgBox("Please make sure all the items in the list are green before trying to save")
                                Exit Sub
                            End If
                        End If
                    Next
                    'At this point, we're assuming that all Tools were successfully scanned
                    'and can be marked as checked OUT.
                    ar = Nothing
                    For Each item As ListViewItem In lvCheckInOut.Items
                        If item.Checked Then
                            ar = CType(item.Tag, ActivityRecord)
                            ' Unknown becomes OK, and NotReady is kept as it is. Any other
                            ' disposition is forced to OK below.
                            If ar.Disposition = ToolDisposition.Unknown Then ar.Disposition = ToolDisposition.OK
                            ar.FirstName = CurrentlyCheckingOut.FirstName
                            ar.LastName = CurrentlyCheckingOut.LastName
                            ar.EmployeeIdOut = CurrentlyCheckingOut.EmployeeId
                            ar.DateOut = Now
                            ' A blank or missing CartID falls back to this station's configured
                            ' ID, so CartId is never left blank here.
                            If CartID IsNot Nothing AndAlso CartID.Trim <> "" Then
                                ar.CartId = CartID
                            Else
                                'Else save the Current StationID
                                ar.CartId = App.Configuration.StationID
                            End If

                            If Not ActivityRecord.SetDispositionToCheckedIn(ar) Then
                            End If
                            'Don;t set disposition to Not-Ready unless you haven't set it yet.
                            'Setting it to Not-Ready will Expire the tool and not show it on
                            'the Current Inventory List
                            If ar.Disposition <> ToolDisposition.NotReady Then
                                ar.Disposition = ToolDisposition.OK
                            End If
                            'Default Action Code to "Checking Out"
                            ar.ActionCode = "O"c
                            ' A PCWO of "-1" marks a check-out without a proper work order, so the
                            ' reason is put in front of the remarks. A reason of "Broken" with
                            ' remarks "left at bench" gives "Broken - left at bench".
                            If ar.PCWO = "-1" Then
                                ar.Remarks = mPCWOReason & " - " & ar.Remarks
                            End If

                            ar.ToolRec.Tool_Status = ToolRecord.ToolStatus.CheckedOut

                            If ActivityRecord.InsertActivityRecord(ar) = False Then
                                MsgBox("There was an error saving item:  " & ar.ToolRec.Description)
                                Continue For
                            End If

                            'Update Tool Status in core db
                            Dim i As Integer = UpdateToolStatus(ar.ToolRec, CurrentlyCheckingOut.EmployeeId, ar.Zone,
                                                                CurrentPCWO, #1/1/1900#)
                            If i < 1 Then
                                MsgBox("There was an error updating the Tool Status: " & ar.ToolRec.Description,
                                       MsgBoxStyle.Critical, Text & " - Error")
                            End If


                            ' Puts the updated record back on the row so later reads of the Tag
                            ' see the saved values.
                            item.Tag = ar
                        End If
                    Next

                    pnlCheckInOut.Visible = False
            End Select

            ' Resets the selection and the current transaction so the next scan starts from IDLE.
            cbToolIDs.Properties.Items.Clear()
            cbToolIDs.Text = ""
            cbToolIDs.Visible = False
            ToolIDSearchList = Nothing

            CurrentlyCheckingIn = Nothing
            CurrentlyCheckingOut = Nothing
            CurrentPCWO = Nothing
            btnCheckOutTools1.Enabled = True
            btnCheckInTools1.Enabled = True
            CurrentState = AppState.IDLE

        Catch ex As Exception
            MsgBox(getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in btnSaveAll_Click:  {0}",
                                   SystemManager.getFullErrorMessage(ex))

        Finally
            ' This runs after the early returns inside Try as well. Scanning stays off and the
            ' PCWO list and the checked-out view are reloaded.
            SysMgr.Disable_RFIDAutoScan()
            SetPCWO()
            LoadWorkGroupRecords("All Checked Out Devices")
        End Try

    End Sub

    ''' <summary>
    ''' Creates an Activity Record showing any Exceptional behavior on the part of Users (such as attempting to check-in an item that the system 
    ''' thinks is supposed to be checked out).  The point of recording Exception ActivityRecord's is to learn when and how users use the system
    ''' improperly.
    ''' </summary>
    ''' <param name="pActRec"></param>
    ''' <remarks></remarks>
    Private Function CreateExceptionActivityRec(ByVal pType As String,
                                                ByVal pActRec As ActivityRecord) As ActivityRecord
        Try
            ' Returns pActRec itself with its disposition, remarks and action code overwritten,
            ' because ActivityRecord is a reference type. The new instance created here is
            ' discarded. Callers that still hold pActRec see the changes.
            Dim AR As New ActivityRecord
            ' An unrecognised pType leaves the remarks as just "Policy Violation - ".
            Dim remarks As String = "Policy Violation - "
            Select Case pType
                Case "CHKOUTSCANFAIL"
                    remarks &= "Item FAILED Check Out Virus Scan."
                Case "CHKINSCANFAIL"
                    remarks &= "Item FAILED Check In Virus Scan."
                Case "CKOUTWHILEOUT"
                    ' The original remarks are read here, before AR.Remarks is overwritten below.
                    remarks &= "Item checking out while already Checked Out.  Reason:  " & pActRec.Remarks
                Case "CKINWHILEIN"
                    remarks &= "Item checking in while NOT Checked Out.  Reason:  " & pActRec.Remarks
                Case "CKINONETIMEUSE"
                    remarks &= "Checking In One Time Use Device.  Reason:  " & pActRec.Remarks
                Case "OUTOFSERVICE"
                    remarks &= pActRec.Remarks
                Case "CKOUT-DISPOSITION"
                    ' This reads ToolRec, so a record without one throws, and the function returns
                    ' Nothing.
                    remarks &= ("Checking Out Item with Disposition of " & pActRec.ToolRec.Disposition.ToString)
                Case "CKOUT-MAINTEXPIRE"
                    remarks &= ("Checking Out Item with Expired Maintenance")
                Case "CHK-IDLE"
                    remarks &= "Item, which should be currently checked " & pActRec.Remarks & ", was scanned without starting checking process"
            End Select
            AR = pActRec
            AR.Disposition = ToolDisposition.Exception
            AR.Remarks = remarks
            AR.ActionCode = "E"c

            ' The caller's PCWO is kept unless CurrentPCWO is non-blank and is not the "All
            ' Checked Out Devices" view, compared without regard to case.
            If CurrentPCWO IsNot Nothing AndAlso (CurrentPCWO.Trim <> "" And
               Not CurrentPCWO.ToUpper.StartsWith("ALL CHECKED OUT DEVICES")) Then
                'We want to keep PCWO's like "All Checked Out Devices" out of the database because it doesn"t mean anything
                'to accounting.
                'However, we DO need to know the PCWO number if the tool has ben checked out but they haven't
                'yet mmanually entered the PCWO reason.  The ABNORMAL PCWO that begins with "-1"
                AR.PCWO = CurrentPCWO
            End If

            Return AR
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in CreateExceptionActivityRec:  {0}",
                                   SystemManager.getFullErrorMessage(ex))

            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns False when the insert fails or throws. An exception is also shown to the user.
    ''' </summary>
    Private Function SaveFMEActivity(ByVal FMEAR As ActivityRecord) As Boolean
        Try
            If ActivityRecord.InsertActivityRecord(FMEAR) = False Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MsgBox(getFullErrorMessage(ex))
            Return False

        End Try
    End Function

    Private Sub btnAddNewItem_Click(sender As System.Object, e As System.EventArgs)
        ClearDetailFields()
        EnableDetails()
    End Sub

    ''' <summary>
    ''' Shows the transaction panel for the current state. For a check-out, the tools based in the
    ''' current zone that are not checked out are offered in cbToolIDs; only the IDs ticked there are
    ''' checked out when their tags are read.
    ''' </summary>
    Private Sub SetCheckInOutPanel()
        lvCheckInOut.Items.Clear()
        cbToolIDs.Properties.Items.Clear()
        cbToolIDs.EditValue = ""
        If CurrentState = AppState.CheckOut Then
            For Each id As String In (From tool In ToolRecord.GetToolsByLocation(CurrentZone)
                                      Where tool.Tool_Status <> ToolRecord.ToolStatus.CheckedOut Select tool.ToolId).Distinct()
                cbToolIDs.Properties.Items.Add(id)
            Next
        End If
        cbToolIDs.Visible = (CurrentState = AppState.CheckOut)
        pnlCheckInOut.Visible = True
        pnlCheckInOut.BringToFront()
    End Sub

    Private Sub btnCancelCheckInOut_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelCheckInOut.Click
        Try
            btnCheckOutTools1.Enabled = True
            btnCheckInTools1.Enabled = True
            CancelTranaction = True

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in btnCancelCheckInOut_Click:  {0}",
                       getFullErrorMessage(ex))
        Finally
            ' Cleanup sits in Finally so the transaction is always abandoned and the form returns
            ' to IDLE, even if re-enabling the buttons throws.
            cbToolIDs.Properties.Items.Clear()
            cbToolIDs.Text = ""
            cbToolIDs.Visible = False
            ToolIDSearchList = Nothing
            pnlCheckInOut.Visible = False
            CurrentlyCheckingIn = Nothing
            CurrentlyCheckingOut = Nothing
            CurrentPCWO = Nothing

            SysMgr.Disable_RFIDAutoScan()
            CurrentState = AppState.IDLE

            SetPCWO()
            LoadWorkGroupRecords("All Checked Out Devices")
        End Try


    End Sub

    Private Sub btnSaveItem_Click(sender As Object, e As System.EventArgs) Handles btnSaveItem.Click
        Dim LVI As ListViewItem = Nothing
        Dim foundItem As Boolean = False
        Try
            For Each rItem As ListViewItem In lvCheckInOut.Items
                ' This compares against the label text untrimmed, while btnSaveAll trims it. Only
                ' the first matching row is used.
                If CType(rItem.Tag, ActivityRecord).TagID = lblTagID.Text Then
                    LVI = rItem
                    foundItem = True
                    Exit For
                End If

            Next
            ' When no row matches, the panel is still cleared and scanning resumes. When SaveItem
            ' fails, scanning stays off and the fields stay filled for correction.
            If foundItem = True Then
                If SaveItem(LVI) = False Then
                    Exit Sub
                End If
            End If

            lvCheckInOut.SelectedItems.Clear()
            ClearDetailFields()
            SysMgr.Enable_RFIDAutoScan()
        Catch ex As Exception
            MsgBox("Error saving item:  frmMain.btnSaveItem " & vbCrLf & getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in btnSaveItem_Click:  {0}",
                                   getFullErrorMessage(ex))
        End Try
    End Sub

    Private Function SaveItem(ByVal LVI As ListViewItem) As Boolean

        Dim AR As ActivityRecord = Nothing
        Try
            If LVI IsNot Nothing Then
                ' Requires at least six subitems: index 1 holds the description and index 5 the
                ' remarks.
                LVI.SubItems(1).Text = txtDescription.Text.Trim
                LVI.SubItems(5).Text = txtRemarks.Text.Trim
            End If

            ' A Nothing item throws here, the catch block handles it, and the function returns
            ' False.
            AR = CType(LVI.Tag, ActivityRecord)
            If AR Is Nothing Then
                'We're in serious trouble if no Tag was initiated or assigned
                tmrLastID.Enabled = True
                tsslMessage.Text = "something weird is going on"
                Return False
            Else
                AR.ToolId = txtToolID.Text
                AR.CartId = CartID
                AR.Zone = CurrentZone
                AR.PCWO = CurrentPCWO
                AR.Remarks = txtRemarks.Text
                ' Any other state leaves the record's existing action code unchanged.
                Select Case CurrentState
                    Case AppState.InitializeTags
                        AR.ActionCode = "A"c
                    Case AppState.CheckIn
                        AR.ActionCode = "I"c
                    Case AppState.CheckOut
                        AR.ActionCode = "O"c
                End Select

                ' DateOut is reset on every save, whatever the state.
                AR.DateOut = Now()


                ' Rejects only dates after 1/2/1900 and before today's midnight. The 1/1/1900 "no
                ' date" value passes, and so does any time today.
                If dtpExptdRtrnDte.Value > #1/2/1900# And
                    dtpExptdRtrnDte.Value < Now.Date Then
                    MsgBox("Invalid Return Date; Please correct.", , "Date Error")
                    dtpExptdRtrnDte.Focus()
                    Return False
                End If
                ' The expected return date is stored only when there is a tool record.
                If AR.ToolRec IsNot Nothing Then
                    AR.ToolRec.ExpectedReturnDate = dtpExptdRtrnDte.Value
                End If
            End If


            LVI.Tag = AR

            Return True
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error saving item:  frmMain.btnSaveItem: {0} ", ex.ToString)
            MsgBox("Error saving item:  frmMain.btnSaveItem " & vbCrLf & SystemManager.getFullErrorMessage(ex))
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the item from the check-in chec-out list;
    ''' </summary>
    ''' <param name="pTagID"></param>
    ''' <remarks></remarks>
    Private Sub RemoveChkInChkOutItem(ByVal pTagID As String)
        Try
            ' Count is read once, and Remove shifts the later rows down. Exit For is what keeps
            ' the loop from going past the end, and it also means only the first row with this tag
            ' is removed.
            For cIdx As Integer = 0 To lvCheckInOut.Items.Count - 1
                If CType(lvCheckInOut.Items(cIdx).Tag, ActivityRecord).TagID = pTagID Then
                    lvCheckInOut.Items(cIdx).Remove()
                    Exit For
                End If
            Next
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in RemoveChkInChkOutItem:  {0}",
                                   SystemManager.getFullErrorMessage(ex))

        End Try
    End Sub

    Private Function CreateFMETagID() As String
        Dim id As String = ""
        Try

            Dim rand As System.Random
            Dim iNumber As Integer
            rand = New Random
            ' Random.Next excludes its upper bound, so the suffix is always five digits, 10000 to
            ' 99998.
            iNumber = rand.Next(10000, 99999)

            ' Gives 19 characters, with no year and no seconds. 3 March at 14:05, 123 ms, suffix
            ' 45678 gives "MAN0303140512345678".
            id = "MAN" & Format(Now, "MMddHHmmfff") & iNumber.ToString
            Return id
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in CreateFMETagID:  {0}",
                                   SystemManager.getFullErrorMessage(ex))

            Return id
        End Try
    End Function

    Private Sub btnCancelDetails_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelDetails.Click
        Try
            ClearDetailFields()
            tsslMessage.Text = ""
            ' Clearing LastTagID lets the same tag be handled again if it is scanned next.
            LastTagID = ""
            SysMgr.Enable_RFIDAutoScan()
            DisableDetails()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in btnCancelDetails_Click:  {0}",
                                   SystemManager.getFullErrorMessage(ex))

        End Try
    End Sub

    Private Sub lvCheckInOut_Click(sender As Object, e As System.EventArgs) Handles lvCheckInOut.Click
        ' Pauses scanning while the user inspects a row.
        If ReaderStatus = CtrlState.ReadingTag Then
            SysMgr.Disable_RFIDAutoScan()
        End If
        ' Called directly because SelectedIndexChanged does not fire when the already selected row
        ' is clicked again.
        lvCheckInOut_SelectedIndexChanged(Nothing, Nothing)

    End Sub

    Private Sub lvCheckInOut_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvCheckInOut.MouseUp
        If e.Button = MouseButtons.Right Then
            cmsCheckInOut.Show(lvCheckInOut, e.Location)
        End If
    End Sub
    ''' <summary>
    ''' Handles which details from the ActivityRecord are to be populated when the Check-In or Check-Out ListView
    ''' has an item selected from the list.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvCheckInOut_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lvCheckInOut.SelectedIndexChanged
        Try
            ' Detail fields are filled only for a single selection.
            If lvCheckInOut.SelectedItems.Count = 1 Then
                Dim FMR_AR As ActivityRecord = CType(lvCheckInOut.SelectedItems(0).Tag, ActivityRecord)
                PopulateItemFields(FMR_AR)

                EnableDetails()
                If CurrentState = AppState.CheckIn Then
                    btnManualCheckIn.Visible = True
                    ' During check-in the tool ID comes from the scanned record and must not be
                    ' edited.
                    txtToolID.Enabled = False
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in lvCheckInOut_SelectedIndesChanged:  {0}",
                                   ex.ToString)

        End Try

    End Sub

    Private Sub lblZoneValue_Click(sender As Object, e As System.EventArgs) Handles lblZoneValue.Click
        Try
            'Only Admins can change their Zones while using the App
            If CurrentUsers.Count = 1 Then
                If CurrentUsers(0).Administrator = False Then
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
            If Not ZoneRecord.GetZones(AllZones) Then
                MsgBox("Unable to get zones")
                Exit Sub
            End If

            Dim frm As New frmZoneSelect
            frm.Top = Top
            frm.Left = Left
            frm.ShowDialog()

            ' CurrentZone is read after the dialog closes. It is saved as LastZone and is also
            ' used as the cart ID.
            lblZoneValue.Text = CurrentZone
            App.Configuration.LastZone = CurrentZone
            CartID = CurrentZone
            App.Configuration.Write()
            'Since we've switched zones, alet's get a new list
            'of PCWO Codes from the Infor Dataware House
            SetPCWO()
            LoadWorkGroupRecords("All Checked Out Devices")
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in lblZoneValue_Click:  {0}",
                                   SystemManager.getFullErrorMessage(ex))

        End Try

    End Sub

    Private Sub btnRestartReader_Click(sender As System.Object, e As System.EventArgs) Handles btnRestartReader.Click
        Try
            SysMgr.Enable_RFIDAutoScan()
            ClearDetailFields()
            DisableDetails()
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in btnRestartReader_Click:  {0}",
                                   SystemManager.getFullErrorMessage(ex))

        End Try


    End Sub

    Private Sub txtRemarks_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtRemarks.GotFocus
        txtRemarks.BackColor = Color.AliceBlue
    End Sub

    Private Sub txtRemarks_LostFocus(sender As System.Object, e As System.EventArgs) Handles txtRemarks.LostFocus
        txtRemarks.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' When the user types anything into the Remarks tet box, we need to save
    ''' the text so that it persists to the ActivityRecord when the user clicks away
    ''' from the Remarks text box.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtRemarks_Validating(sender As Object, e As CancelEventArgs) Handles txtRemarks.Validating
        If lvCheckInOut.SelectedItems.Count > 0 AndAlso
            PopulatingDetail = False Then

            ' Only the first selected row is updated. SaveItem's result is ignored, so a rejected
            ' save never cancels the focus change.
            Dim LVI As ListViewItem = lvCheckInOut.SelectedItems(0)
            SaveItem(LVI)
        End If
    End Sub

    Private Sub EnableDetails()
        gbDetails.Enabled = True
    End Sub

    Private Sub DisableDetails()
        gbDetails.Enabled = False
        btnManualCheckIn.Visible = False


    End Sub

    Private Sub tmrLastID_Tick(sender As Object, e As EventArgs) Handles tmrLastID.Tick
        ' Resets the last seen tag so a repeated scan of the same tag is no longer treated as
        ' already handled.
        LastTagID = CStr(0)
        tsslMessage.Text = ""
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles _
        SettingsToolStripMenuItem.Click
        Dim setupForm As New frmSetup

        'Make sure to pull the Reader off-line as it would
        'produce a fatal exception if the user attempted to lower the
        'power output.  Bringing the reader "off-line" will
        'enable the user to change those config settings.
        Try
            ' Email is also shut down here and rebuilt after the dialog, so it picks up any
            ' changed server settings.
            SysMgr.ShutdownReader()
            If Email IsNot Nothing Then
                Email.Shutdown()
                Email = Nothing
            End If

            'Check connection to make sure it hasn't been changed without restarting
            'application.
            Dim ConnStr As String = App.Configuration.SQLConnectionString
            setupForm.ShowDialog()

            ' A changed connection string signs the current user out and asks for a badge again
            ' before the system restarts.
            If ConnStr <> App.Configuration.SQLConnectionString Then
                GetEmployeeBadge("SIGNOUT")

                CoreService = Nothing
                GetEmployeeBadge("INIT-SIGNIN")
            End If

            ' The antenna settings must be applied before StartUpSystem brings the reader back.
            SysMgr.SetReaderAntennaConfiguration()
            StartUpSystem()

            If App.Configuration.Email_Enabled = True Then
                Email = New clsElectronicMail(App.Configuration.Email_SMTPServerName, App.Configuration.Email_ServerUser,
                                              App.Configuration.Email_ServerPW, CInt(App.Configuration.Email_ServerPort))
                Email.Start()
            End If

        Catch ex As Exception
            ' Switching the timer off and on restarts its interval, so the error stays visible for
            ' a full period.
            tmrLastID.Enabled = False
            tmrLastID.Enabled = True
            tsslMessage.Text = ex.Message
            AppLogger.LogMsgUncond(LogLevel.ERROR, "Error in SettingsToolStripMenuItem:  " & ex.Message)

        End Try
    End Sub


    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles _
        ExitToolStripMenuItem.Click
        Close()
    End Sub
End Class
