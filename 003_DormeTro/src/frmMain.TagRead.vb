' Handles RFID tag reads and manual entry for a tool check-in/check-out terminal. HandleTagRead
' routes each tag by CurrentState: idle scans become exception records, edit mode passes the tool
' to the edit forms, and check-out and check-in build activity records, test them against zone,
' status and current in/out state, then add them to lvCheckInOut or save an exception record.
' CreateActivityRecord turns a tag or device ID into a record for every path, and
' InitializeForCheckOut runs the check-out rules for both scanned tags and btnManualCkOut.
' MessageBoxDisplayed is set around prompts so HandleTagRead drops tags while one is open, and
' RFID auto-scan is paused and resumed around prompts. The reader status light flashes on a timer,
' and the detail fields can be cleared.
Imports DormeTro.Globals
Imports System.Threading
Imports Westwind.Utilities.Configuration
Imports RenleTro.RFID
Imports System.IO
Imports System.Data.SqlServerCe
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DormeTro.TorsaTiaCoreService
Imports RenleTro
Imports RenleTro.Logger
Imports NAudio
Imports NAudio.Wave

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'HHRFID Status Lights.

    Private Sub HandleTagRead(ByVal TIDList As List(Of String))
        ' Handles one batch of tag IDs from the reader. A batch that arrives while
        ' MessageBoxDisplayed is True is not processed, yet TIDList is still cleared at the end,
        ' so those tags are dropped rather than queued. Check-out batches are also skipped whole
        ' when a search list exists and its first entry is blank.
        If MessageBoxDisplayed = False Then
            'this is a hack for Search Item logic
            If Not ((ToolIDSearchList IsNot Nothing) AndAlso (ToolIDSearchList(0) = "") And (CurrentState = Globals.AppState.CheckOut)) Then

                ' Each tag gets its own Try, so an error on one tag is logged and the loop goes on
                ' with the next tag.
                For Each tid As String In TIDList
                    ' Declared inside the loop so each tag starts with no record; the Finally
                    ' block clears it again.
                    Dim FME_AR As ActivityRecord = Nothing
                    Try
                        'Code to reset LastID so a quickly scanned device will be recognized.
                        tmrLastID.Enabled = True

                        ' A tag equal to the last one handled is skipped, so a tag the reader
                        ' reports repeatedly is handled once. For reads A, A, B, tag A is
                        ' processed once and then B.
                        If LastTagID <> tid Then
                            LastTagID = tid
                            lblTagID.Text = tid 'sets the textbox to make sure the id vs. tooid has been assigned
                            tsslMessage.Text = "Tag Read"

                            Call EnableDetails()

                            ' CurrentState picks the handling. EmployeeBadge does nothing here,
                            ' and any other state falls through to the focus call.
                            Select Case CurrentState
                                Case Globals.AppState.IDLE
                                    ' In IDLE no check-in or check-out is running, so a tag linked
                                    ' to a tool means a device was scanned outside a session and
                                    ' is logged as an exception.
                                    FME_AR = CreateActivityRecord(tid)
                                    If FME_AR IsNot Nothing Then
                                        'Code to reset LastID so a quickly scanned device will be recognized.
                                        tmrLastID.Enabled = False
                                        ' Turning a WinForms timer off and back on restarts its
                                        ' countdown, so the interval is measured from this scan.
                                        tmrLastID.Enabled = True

                                        ' Auto-scan is paused here and this branch does not resume
                                        ' it.
                                        SysMgr.Disable_RFIDAutoScan()

                                        ' The sound is read fully from ItemScanned.wav, relative
                                        ' to the working directory, into memory, wrapped in a WAV
                                        ' reader, converted to PCM and block-aligned before the
                                        ' output device is initialised. Every branch below that
                                        ' beeps uses this same chain.
                                        Dim audiooutputDevice As New WaveOut()
                                        Dim soundBytes() As Byte = File.ReadAllBytes("ItemScanned.wav")
                                        Dim m_savedstream As New System.IO.MemoryStream(soundBytes)
                                        Dim scanSound As New BlockAlignReductionStream(WaveFormatConversionStream.CreatePcmStream(New WaveFileReader(m_savedstream)))
                                        audiooutputDevice.Init(scanSound)
                                        ReleaseOnStop(audiooutputDevice, scanSound)
                                        'added 8-8-16 to set audio output to config file so it can easier be tested instead of compiling it
                                        audiooutputDevice.Volume = App.Configuration.VolumeSlider
                                        audiooutputDevice.Play()

                                        Dim mailVar As String = ""
                                        ' mailVar holds the state the tool is expected to be in
                                        ' ("out" if checked out of the IT area, else "in"). It is
                                        ' used in the email text and stored as Remarks.
                                        If ActivityRecord.IsToolCheckedOutOfITArea(FME_AR.ToolId) Then
                                            mailVar = "out"
                                        Else
                                            mailVar = "in"
                                        End If

                                        ' Email goes out only when an Email object exists and the
                                        ' configuration enables it; the exception record is saved
                                        ' either way.
                                        If (Email IsNot Nothing) Then
                                            If (App.Configuration.Email_Enabled) Then
                                                Dim mailBodyDetails As String = "Location:  " + FME_AR.ToolRec.BaseLocation + ControlChars.Tab + ControlChars.NewLine +
                                                               "Device " + FME_AR.ToolId + " - " + FME_AR.ToolRec.Description + ControlChars.Tab + ControlChars.NewLine +
                                                               "Check In User:  " + "Unknown" + ControlChars.Tab + ControlChars.NewLine +
                                                                "This Device, which should be currently checked " + mailVar + ", was scanned without starting the checking process"
                                                'Now send the email.
                                                Email.SendEmail(App.Configuration.Email_ToAddress, App.Configuration.Email_FromAddress, App.Configuration.Email_Subject, mailBodyDetails, Nothing)
                                            End If
                                        End If

                                        '''' fill in details to save the item
                                        FME_AR.CartId = CartID
                                        FME_AR.Zone = CurrentZone
                                        ' Disposition 9 with action code "E" marks an exception
                                        ' record. Every exception path in this file sets this pair
                                        ' before calling CreateExceptionActivityRec.
                                        FME_AR.Disposition = 9
                                        ' The name comes from the first entry of CurrentUsers, so
                                        ' that list must hold at least one user when a tag is read
                                        ' in IDLE.
                                        FME_AR.FirstName = CurrentUsers(0).FirstName
                                        FME_AR.LastName = CurrentUsers(0).LastName
                                        FME_AR.ActionCode = "E"c
                                        FME_AR.Remarks = mailVar
                                        ' Both dates are set to the same moment because no real
                                        ' movement took place.
                                        FME_AR.DateIN = Now()
                                        FME_AR.DateOut = Now()

                                        ' Saved under the code CHK-IDLE, which identifies an idle
                                        ' scan among the exception records.
                                        Call SaveFMEActivity(CreateExceptionActivityRec("CHK-IDLE", FME_AR))
                                        tsslMessage.Text = "Item scanned without checking out or in"
                                    Else
                                        'Code to reset LastID so a quickly scanned device will be recognized.
                                        tmrLastID.Enabled = False
                                        tmrLastID.Enabled = True
                                    End If

                                Case Globals.AppState.EditTool
                                    ' Edit mode looks up the tool by tag directly and builds no
                                    ' activity record.
                                    Dim tool As ToolRecord = ToolRecord.LookUpToolByTagID(tid)

                                    If tool IsNot Nothing Then
                                        ' WaitFor and MarkItemAs are other forms; each is updated
                                        ' only when its reference is set.
                                        If WaitFor IsNot Nothing Then
                                            WaitFor.TID = tid
                                            WaitFor.txtTID.Text = tid
                                        End If
                                        ' DoEvents lets the WaitFor text box repaint before the
                                        ' tool is handed to MarkItemAs.
                                        Application.DoEvents()
                                        ToolToChange = tool
                                        If MarkItemAs IsNot Nothing Then
                                            MarkItemAs.IncomingTool = ToolToChange
                                            MarkItemAs.SetIncomingTool()
                                        End If

                                        Dim audiooutputDevice As New WaveOut()
                                        Dim soundBytes() As Byte = File.ReadAllBytes("ItemScanned.wav")
                                        Dim m_savedstream As New System.IO.MemoryStream(soundBytes)
                                        Dim scanSound As New BlockAlignReductionStream(WaveFormatConversionStream.CreatePcmStream(New WaveFileReader(m_savedstream)))
                                        audiooutputDevice.Init(scanSound)
                                        ReleaseOnStop(audiooutputDevice, scanSound)
                                        'added 8-8-16 to set audio output to config file so it can easier be tested instead of compiling it
                                        audiooutputDevice.Volume = App.Configuration.VolumeSlider
                                        audiooutputDevice.Play()
                                    Else
                                        tmrLastID.Enabled = False
                                        tmrLastID.Enabled = True
                                        tsslMessage.Text = "Unknown Item - Tag Not Associated"
                                        ShowNotification("Unknown Item", "Tag is not associated with an item or person", ToolTipIcon.Info)
                                        ' After an unknown tag, auto-scan is resumed so the reader
                                        ' keeps looking for a valid tag.
                                        SysMgr.Enable_RFIDAutoScan()
                                    End If

                                Case Globals.AppState.CheckOut
                                    ' ori_AR keeps the scanned tag's record because FME_AR is
                                    ' reused for the same-serial tools below.
                                    FME_AR = CreateActivityRecord(tid)
                                    Dim ori_AR As ActivityRecord = FME_AR
                                    If FME_AR IsNot Nothing Then
                                        If ToolIDSearchList IsNot Nothing Then
                                            ' Only tools whose ID is in ToolIDSearchList are
                                            ' checked out; any other tag is ignored with no
                                            ' message. An ID listed twice is processed twice.
                                            For Each id As String In ToolIDSearchList
                                                If id = FME_AR.ToolId Then
                                                    Dim audiooutputDevice As New WaveOut()
                                                    Dim soundBytes() As Byte = File.ReadAllBytes("ItemScanned.wav")
                                                    Dim m_savedstream As New System.IO.MemoryStream(soundBytes)
                                                    Dim scanSound As New BlockAlignReductionStream(WaveFormatConversionStream.CreatePcmStream(New WaveFileReader(m_savedstream)))
                                                    audiooutputDevice.Init(scanSound)
                                                    ReleaseOnStop(audiooutputDevice, scanSound)
                                                    'added 8-8-16 to set audio output to config file so it can easier be tested instead of compiling it
                                                    audiooutputDevice.Volume = App.Configuration.VolumeSlider
                                                    audiooutputDevice.Play()
                                                    ''''' New code to set checkout for all items of the same kind.  FME1640
                                                    Dim toolList As List(Of ToolRecord) = ToolRecord.GetToolsBySerialNum(FME_AR.ToolRec.SerialNumber)

                                                    For Each Serial_Tool As ToolRecord In toolList
                                                        ' With tags T1 (scanned), T2 and T3 on one serial
                                                        ' number, T2 and T3 are initialised first and T1
                                                        ' last, each through the same check-out rules.
                                                        If Serial_Tool.TagID <> tid Then
                                                            FME_AR = CreateActivityRecord(Serial_Tool.TagID)
                                                            InitializeForCheckOut(FME_AR)
                                                        End If
                                                    Next
                                                    InitializeForCheckOut(ori_AR)

                                                End If
                                            Next
                                        End If
                                    Else
                                        tmrLastID.Enabled = False
                                        tmrLastID.Enabled = True
                                        tsslMessage.Text = "Unknown Item - Tag Not Associated"
                                    End If

                                Case Globals.AppState.CheckIn
                                    ' Clears the selection so PopulateItemFields below is not
                                    ' shown against an older row.
                                    Me.lvCheckInOut.SelectedItems.Clear()
                                    FME_AR = CreateActivityRecord(tid)
                                    If FME_AR IsNot Nothing Then


                                        'Initialize the audio playback
                                        Dim audiooutputDevice As New WaveOut()
                                        Dim soundBytes() As Byte = File.ReadAllBytes("ItemScanned.wav")
                                        Dim m_savedstream As New System.IO.MemoryStream(soundBytes)
                                        Dim scanSound As New BlockAlignReductionStream(WaveFormatConversionStream.CreatePcmStream(New WaveFileReader(m_savedstream)))
                                        audiooutputDevice.Init(scanSound)
                                        ReleaseOnStop(audiooutputDevice, scanSound)
                                        'added 8-8-16 to set audio output to config file so it can easier be tested instead of compiling it
                                        audiooutputDevice.Volume = App.Configuration.VolumeSlider
                                        audiooutputDevice.Play()

                                        ' A duplicate only changes the status text; processing
                                        ' goes on, and the matching-row loop below replaces that
                                        ' row instead of adding a new one.
                                        For Each lvi As ListViewItem In Me.lvCheckInOut.Items
                                            If lvi.Text = FME_AR.ToolId Then
                                                tsslMessage.Text = "This device has already been scanned."
                                                Exit For
                                            End If
                                        Next

                                        ' Disposition 3 is set by InitializeForCheckOut for
                                        ' consumables, so this is a one-time-use device coming
                                        ' back. Remarks are collected, a CKINONETIMEUSE exception
                                        ' is saved, and the normal check-in steps below still run.
                                        If FME_AR.Disposition = 3 Then
                                            ' Set while the prompt is open so HandleTagRead
                                            ' ignores batches that arrive during it.
                                            MessageBoxDisplayed = True

                                            Dim mangerRemarks As String = GetReason("THIS IS A ONE TIME USE DEVICE!" + ControlChars.NewLine + "Please enter remarks below to explain why the attempted Check In.")

                                            FME_AR.Disposition = 9
                                            FME_AR.FirstName = CurrentlyCheckingIn.FirstName
                                            FME_AR.LastName = CurrentlyCheckingIn.LastName
                                            FME_AR.Remarks = mangerRemarks
                                            FME_AR.ActionCode = "E"c


                                            SaveFMEActivity(CreateExceptionActivityRec("CKINONETIMEUSE", FME_AR))

                                            MessageBoxDisplayed = False
                                        End If

                                        ' A tool checked out of the IT area gets a normal
                                        ' check-in; otherwise the Else branch logs an attempt to
                                        ' check in a tool that is already in.
                                        If ActivityRecord.IsToolCheckedOutOfITArea(FME_AR.ToolId) Then
                                            ' The trimmed base location is compared with
                                            ' CurrentZone, so the tool must be returned at its own
                                            ' base location.
                                            If (FME_AR.ToolRec.BaseLocation.Trim <> CurrentZone) Then
                                                MessageBoxDisplayed = True
                                                Dim mResult As Integer = MsgBox("This device's base location is:  " + FME_AR.ToolRec.BaseLocation + ControlChars.CrLf + "This terminal is located at:  " + CurrentZone + ControlChars.CrLf + ControlChars.CrLf + "Devices can only be checked out from terminals at their Base Location.", MsgBoxStyle.Exclamation, Me.Text & " - Check In Error")
                                                ' MsgBox returns a positive value for any button, so
                                                ' the flag is reset once the box is dismissed.
                                                If mResult > 0 Then
                                                    MessageBoxDisplayed = False
                                                End If
                                                Call ClearDetailFields()
                                                FME_AR = Nothing
                                                SysMgr.Enable_RFIDAutoScan()
                                                ' Exit Try leaves only this tag. The Finally block
                                                ' runs, and handling goes on with the next tag in
                                                ' TIDList.
                                                Exit Try
                                            End If

                                            ' Disposition 0 marks the record as checked in,
                                            ' replacing the 9 an earlier one-time-use branch may
                                            ' have set.
                                            FME_AR.Disposition = 0

                                            ' An existing row is reused when it has the same
                                            ' ToolId or its record has the same serial number;
                                            ' Exit Select then leaves the whole Select, so no new
                                            ' row is added. With a row for tag T2 of serial S,
                                            ' scanning T1 of serial S swaps T1's record into that
                                            ' row and turns it green.
                                            For Each lvi As ListViewItem In Me.lvCheckInOut.Items
                                                If lvi.Text = FME_AR.ToolId Then
                                                    Dim tmprec As ActivityRecord = DirectCast(lvi.Tag, ActivityRecord)

                                                    FME_AR.FirstName = CurrentlyCheckingIn.FirstName
                                                    FME_AR.LastName = CurrentlyCheckingIn.LastName
                                                    lvi.Tag = FME_AR
                                                    lvi.BackColor = Color.LightGreen

                                                    PopulateItemFields(FME_AR)
                                                    Exit Select
                                                Else
                                                    'Check to see if its the same item with a different tag number. FME1640
                                                    'if the tool is the same, update activity and break out.
                                                    Dim tmprec As ActivityRecord = DirectCast(lvi.Tag, ActivityRecord)
                                                    ' DirectCast expects every row's Tag to hold an
                                                    ' ActivityRecord; the first row that matches ends
                                                    ' the search.
                                                    If FME_AR.ToolRec.SerialNumber = tmprec.ToolRec.SerialNumber Then

                                                        Dim ori_ActivityRec As ActivityRecord = DirectCast(lvi.Tag, ActivityRecord)
                                                        FME_AR.FirstName = CurrentlyCheckingIn.FirstName
                                                        FME_AR.LastName = CurrentlyCheckingIn.LastName
                                                        lvi.Tag = FME_AR
                                                        lvi.BackColor = Color.LightGreen
                                                        PopulateItemFields(FME_AR)
                                                        Exit Select
                                                    End If
                                                End If


                                            Next
                                            ' Reached only when no row matched, so the record is
                                            ' shown and added as a new green row.
                                            PopulateItemFields(FME_AR)

                                            'Populates the list for those items that were checked in.
                                            Call AddRecordToCheckInOutListView(FME_AR, Color.LightGreen, False)
                                        Else '           TOOL IS SUPPOSED TO BE CHECKED IN ALREADY!
                                            tmrLastID.Enabled = False
                                            tmrLastID.Enabled = True

                                            ' Auto-scan is paused during the remarks prompt and
                                            ' this branch does not resume it.
                                            SysMgr.Disable_RFIDAutoScan()

                                            ' If the prompt is cancelled, the remarks are blank
                                            ' and the exception record is still saved.
                                            Dim MangerRemarks As String = InputBox("THIS TOOL IS SUPPOSED TO BE CHECKED IN ALREADY!  (M & TE Area: " + CurrentZone + ")" + ControlChars.NewLine + "Please enter remarks below to explain why this happened.", "Policy Violation")
                                            If (Email IsNot Nothing) Then
                                                If (App.Configuration.Email_Enabled) Then
                                                    ' The flag is held only around building and sending
                                                    ' the email, not around the InputBox above.
                                                    MessageBoxDisplayed = True
                                                    Dim mailBodyDetails As String = "Location:  " + FME_AR.ToolRec.BaseLocation + ControlChars.Tab + ControlChars.NewLine +
                                                                   "Device " + FME_AR.ToolId + " - " + FME_AR.ToolRec.Description + ControlChars.Tab + ControlChars.NewLine +
                                                                   "Check In User:  " + CurrentlyCheckingIn.Name + ControlChars.Tab + ControlChars.NewLine +
                                                                   "This Device is NOT Checked Out and there was an attempt to Check it In" + ControlChars.NewLine +
                                                                   "Reason: " + MangerRemarks
                                                    'Now send the email.
                                                    Email.SendEmail(App.Configuration.Email_ToAddress, App.Configuration.Email_FromAddress, App.Configuration.Email_Subject, mailBodyDetails, Nothing)
                                                    MessageBoxDisplayed = False
                                                End If
                                            End If
                                            '''' fill in details to save the item
                                            FME_AR.CartId = CartID
                                            FME_AR.Zone = CurrentZone
                                            FME_AR.Disposition = 9
                                            FME_AR.FirstName = CurrentlyCheckingIn.FirstName
                                            FME_AR.LastName = CurrentlyCheckingIn.LastName
                                            FME_AR.Remarks = MangerRemarks
                                            FME_AR.ActionCode = "E"c

                                            ' CKINWHILEIN records a check-in attempt on a tool
                                            ' that was not checked out.
                                            SaveFMEActivity(CreateExceptionActivityRec("CKINWHILEIN", FME_AR))

                                            tsslMessage.Text = "This item is marked as being checked in"
                                            Call ClearDetailFields()
                                        End If
                                    Else
                                        tmrLastID.Enabled = False
                                        tmrLastID.Enabled = True
                                        tsslMessage.Text = "Unknown Item - Tag Not Associated"
                                    End If

                                Case Globals.AppState.EmployeeBadge

                            End Select
                            ' Focus goes back to the list after every handled tag, whatever the
                            ' state.
                            lvCheckInOut.Focus()
                        End If
                    Catch ex As Exception
                        ' Two entries are logged: the full message chain and then the full
                        ' exception text.
                        AppLogger.LogMsgUncond(LogLevel.Fatal, "Error in HandleTagRead:  {0}", SystemManager.getFullErrorMessage(ex))
                        AppLogger.LogMsgUncond(LogLevel.Fatal, "Error in HandleTagRead: {0}", ex.ToString)
                    Finally
                        ' Only this tag's local reference is cleared; records placed in list rows
                        ' stay there.
                        If (FME_AR IsNot Nothing) Then
                            FME_AR = Nothing

                        End If
                    End Try
                Next
            End If
        End If

        TIDList.Clear()
    End Sub

    ''' <summary>
    ''' Releases the form-level output device first and then the audio reader, and sets both fields
    ''' to Nothing.
    ''' </summary>
    Private Sub OutputDevice_PlaybackStopped(sender As Object, e As StoppedEventArgs)
        outputDevice.Dispose()
        outputDevice = Nothing

        audioFile.Dispose()
        audioFile = Nothing
    End Sub

    ''' <summary>
    ''' Lets the user check out a device by typing its device ID, for a tag that cannot be read.
    ''' </summary>
    Private Sub btnManualCkOut_Click(sender As Object, e As EventArgs) Handles btnManualCkOut.Click
        Try
            Dim tmp_DeviceID As String = ""
            Dim FME_AR As ActivityRecord = Nothing
            Dim original_AR As ActivityRecord = Nothing

            ' InputBox returns an empty result when cancelled, so cancelling takes the abort
            ' branch below.
            tmp_DeviceID = InputBox("Enter the Device ID to Check Out:", "Manual Check Out", "")
            ' Auto-scan is paused before the input is checked. Only the abort branch resumes it
            ' here; otherwise the check-out path decides.
            SysMgr.Disable_RFIDAutoScan()

            If (tmp_DeviceID.Trim <> "") Then
                ' "DEVICE" makes CreateActivityRecord search by device ID instead of by tag.
                FME_AR = CreateActivityRecord(tmp_DeviceID, "DEVICE")
                original_AR = FME_AR
                If (FME_AR IsNot Nothing) Then
                    Dim toolList As List(Of ToolRecord) = ToolRecord.GetToolsBySerialNum(FME_AR.ToolRec.SerialNumber)

                    For Each tool As ToolRecord In toolList
                        ' Same-serial tools are matched against the typed device ID but loaded by
                        ' their tag IDs, using the default tag lookup.
                        If tool.ToolId <> tmp_DeviceID Then
                            FME_AR = CreateActivityRecord(tool.TagID)
                            InitializeForCheckOut(FME_AR)
                        End If
                    Next
                    ' The typed device is initialised last, after its same-serial tools, as in the
                    ' scanned check-out path.
                    InitializeForCheckOut(original_AR)
                End If
            Else
                MsgBox("Invalid entry; Manual Check Out Aborted.",, "Manual Check Out")
                SysMgr.Enable_RFIDAutoScan()
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Fatal, "Error in {0}.InitializeForCheckOut:  {1}", Text, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' This reuses the open checkout record for this ID in CurrentZone if there is one, and
    ''' otherwise builds a new record. It returns Nothing when no tool is linked to the ID. TagID is
    ''' the tag read, or the tool's tag (its ID when it has none) when pID is a device ID.
    ''' </summary>
    Private Function CreateActivityRecord(ByVal pID As String, Optional ByVal pParmType As String = "TID") As ActivityRecord
        Dim Existing_AR As ActivityRecord = Nothing
        Dim FME_AR As ActivityRecord = Nothing

        'functionality added to accomodate DEVCHK WO - MR1232
        If (pParmType = "TID") Then
            ' Looks for an open check-out record in CurrentZone only, so a record open in another
            ' zone is not reused.
            Existing_AR = ActivityRecord.GetChkOutActivityRecordByTID(pID, CurrentZone)
        Else
            Existing_AR = ActivityRecord.GetChkOutActivityRecordByDeviceID(pID, CurrentZone)
        End If

        'if there's an existing activity record & creating it from the ID type passed in
        If Existing_AR IsNot Nothing Then
            ' Reusing the open record keeps its check-out fields, which check-in then updates.
            FME_AR = Existing_AR
        'Else set the ID type passed in
        ElseIf pParmType = "TID" Then
            FME_AR = New ActivityRecord(pID, "TID")
        Else
            FME_AR = New ActivityRecord(pID, pParmType)
        End If

        Try
            ' ToolRec is Nothing when no tool is linked to the ID, which every caller treats as an
            ' unknown item.
            If (FME_AR.ToolRec IsNot Nothing) Then
                FME_AR.Timestamp = Now
                FME_AR.ToolId = FME_AR.ToolRec.ToolId
                ' If() with two arguments returns the first unless it is Nothing. For device ID
                ' D100 with no tag on its tool, TagID becomes D100.
                FME_AR.TagID = If(pParmType = "TID", pID, If(FME_AR.ToolRec.TagID, pID))

                Return FME_AR
            Else
                ' For an unknown ID the reader is paused and focus moves to the description box,
                ' and Nothing is returned below.
                SysMgr.Disable_RFIDAutoScan()

                txtDescription.Focus()
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Fatal, "Error CreateActivityRecord:  " + ex.Message)
            ' The error is both logged and shown, and the function then returns Nothing.
            MsgBox(ex.Message)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Applies the check-out rules to one record in order: duplicate check, base location,
    ''' out-of-service date, status warning, maintenance warning and already-checked-out test. Only
    ''' a record that passes all of them is added to the list as a white row. A failing check saves
    ''' an exception record or just exits, and adds no row.
    ''' </summary>
    Private Sub InitializeForCheckOut(ByVal FME_AR As ActivityRecord)
        Try
            Dim flag As Boolean = False
            For Each lvi As ListViewItem In Me.lvCheckInOut.Items
                If lvi.Text = FME_AR.ToolId Then
                    ' A duplicate still passes through the base-location check and the field
                    ' assignments below, but skips every rule after that.
                    flag = True 'tool has already been scanned; don't duplicate.
                    tsslMessage.Text = "This device has already been scanned."
                    Exit For
                End If
            Next
            ' Both sides are trimmed, so trailing spaces in either value do not cause a mismatch.
            If FME_AR.ToolRec.BaseLocation.Trim <> CurrentZone.Trim Then
                MessageBoxDisplayed = True
                If MsgBox("The Base Location for this item is:  " + FME_AR.ToolRec.BaseLocation.Trim() + ControlChars.CrLf +
                          "This terminal is located at:  " + CurrentZone.Trim() + ControlChars.CrLf +
                          "Devices can only be checked out from terminals at their Base Location.", MsgBoxStyle.Exclamation, Me.Text & " - Check Out Error") > 0 Then
                    MessageBoxDisplayed = False
                End If
                Call ClearDetailFields()
                ' FME_AR is passed ByVal, so this clears only the local reference.
                FME_AR = Nothing
                SysMgr.Enable_RFIDAutoScan()
                Exit Sub
            End If

            ' Else This is a new item.  Add it!

            FME_AR.PCWO = CurrentPCWO
            FME_AR.CartId = CartID
            FME_AR.Zone = CurrentZone
            FME_AR.DateOut = Now()

            ' Everything from here on applies only to tools not yet in the list.
            If flag <> True Then 'if tool has already been scanned; don't duplicate.
                FME_AR.ActionCode = "O"c

                If FME_AR.ToolRec.Consumable = True Then
                    ' Disposition 3 marks a consumable; the check-in path later treats it as a
                    ' one-time-use device.
                    FME_AR.Disposition = 3
                End If

                ' A date at or before the threshold in the code counts as unset. Only date parts
                ' are compared, so an out-of-service date of today blocks check-out and one of
                ' tomorrow does not.
                If ((FME_AR.ToolRec.OutServiceDate.Date > #1/2/1900#) And FME_AR.ToolRec.OutServiceDate.Date <= Now.Date) Then
                    MessageBoxDisplayed = True
                    Dim msgString As String = "Device is out of service and cannot be used.  Please contact Manager."
                    FME_AR.CartId = CartID
                    FME_AR.Zone = CurrentZone
                    FME_AR.Disposition = 9
                    FME_AR.EmployeeIdOut = CurrentlyCheckingOut.EmployeeId
                    FME_AR.FirstName = CurrentlyCheckingOut.FirstName
                    FME_AR.LastName = CurrentlyCheckingOut.LastName
                    FME_AR.Remarks = msgString
                    FME_AR.ActionCode = "E"c
                    FME_AR.PCWO = CurrentPCWO
                    ' The record is flagged as failing the check-out scan before it is saved as an
                    ' OUTOFSERVICE exception.
                    FME_AR.CheckOutScanPassed = False
                    Call SaveFMEActivity(CreateExceptionActivityRec("OUTOFSERVICE", FME_AR))
                    If MsgBox(msgString, MsgBoxStyle.Exclamation, Me.Text & " - Check Out Error") > 0 Then
                        MessageBoxDisplayed = False
                    End If
                    Call ClearDetailFields()
                    ' Exits with no row added and does not resume auto-scan.
                    Exit Sub
                Else

                    Dim tmp_toolrec As ToolRecord = FME_AR.ToolRec

                    ' Any of these five statuses needs the user to confirm before check-out
                    ' continues; other statuses pass without a prompt.
                    If tmp_toolrec.Disposition = ToolDispositionEnum.Broken Or tmp_toolrec.Disposition = ToolDispositionEnum.Contaminated Or tmp_toolrec.Disposition = ToolDispositionEnum.Installed Or tmp_toolrec.Disposition = ToolDispositionEnum.Lost Or tmp_toolrec.Disposition = ToolDispositionEnum.OutForRepairMaintenance Then
                        MessageBoxDisplayed = True
                        If MsgBox(String.Format("This asset ({0}-{1}) has a status of {2}" + ControlChars.CrLf +
                                           "Do you wish to continue to Check Out this item?", tmp_toolrec.ToolId, tmp_toolrec.Description, tmp_toolrec.Disposition.ToString), MsgBoxStyle.YesNo, "*** WARNING - Asset Status ***") = MsgBoxResult.Yes Then

                            ' These values are set on FME_AR itself, the same record that goes on
                            ' to the list if the user says Yes, so Disposition 9 and action code
                            ' "E" stay on it.
                            FME_AR.CartId = CartID
                            FME_AR.Zone = CurrentZone
                            FME_AR.Disposition = 9
                            FME_AR.EmployeeIdOut = CurrentlyCheckingOut.EmployeeId
                            FME_AR.FirstName = CurrentlyCheckingOut.FirstName
                            FME_AR.LastName = CurrentlyCheckingOut.LastName
                            FME_AR.ActionCode = "E"c
                            FME_AR.PCWO = CurrentPCWO

                            Call SaveFMEActivity(CreateExceptionActivityRec("CKOUT-DISPOSITION", FME_AR))

                            MessageBoxDisplayed = False
                        Else
                            MessageBoxDisplayed = False
                            ' Answering No ends check-out for this item with no record saved and
                            ' no row added.
                            Exit Sub
                        End If

                        ' The email is sent only after the user confirms, and it reports the
                        ' tool's status.
                        If (Email IsNot Nothing) Then
                            If (App.Configuration.Email_Enabled) Then
                                Dim mailBodyDetails As String = "Location:  " + FME_AR.Zone + ControlChars.Tab + ControlChars.NewLine +
                                               "Device: " + FME_AR.ToolId + " - " + FME_AR.ToolRec.Description + ControlChars.Tab + ControlChars.NewLine +
                                               "Check Out User:  " + CurrentlyCheckingOut.Name + ControlChars.Tab + ControlChars.NewLine +
                                               "This Device is being Checked Out with a disposition of " + tmp_toolrec.Disposition.ToString
                                'Now send the email.
                                Email.SendEmail(App.Configuration.Email_ToAddress, App.Configuration.Email_FromAddress, App.Configuration.Email_Subject, mailBodyDetails, Nothing)
                            End If
                        End If
                    End If

                    ' The full date and time is compared with Now, so a due date of midnight today
                    ' already counts as expired.
                    If tmp_toolrec.MaintDueDate <= Now Then
                        MessageBoxDisplayed = True
                        ' The due date is joined into the text directly; only the first two format
                        ' arguments are used by the string.
                        If MsgBox(String.Format("This asset's ({0}-{1}) maintenance expired as of " + tmp_toolrec.MaintDueDate.ToShortDateString + ControlChars.CrLf +
                                           "Do you wish to continue to Check Out this item?", tmp_toolrec.ToolId, tmp_toolrec.Description, tmp_toolrec.Disposition.ToString), MsgBoxStyle.YesNo, "*** WARNING - Asset Maintenance ***") = MsgBoxResult.Yes Then

                            FME_AR.CartId = CartID
                            FME_AR.Zone = CurrentZone
                            FME_AR.Disposition = 9
                            FME_AR.EmployeeIdOut = CurrentlyCheckingOut.EmployeeId
                            FME_AR.FirstName = CurrentlyCheckingOut.FirstName
                            FME_AR.LastName = CurrentlyCheckingOut.LastName
                            FME_AR.ActionCode = "E"c
                            FME_AR.PCWO = CurrentPCWO
                            Call SaveFMEActivity(CreateExceptionActivityRec("CKOUT-MAINTEXPIRE", FME_AR))
                            MessageBoxDisplayed = False
                        Else
                            MessageBoxDisplayed = False
                            Exit Sub
                        End If

                        If (Email IsNot Nothing) Then
                            If (App.Configuration.Email_Enabled) Then
                                Dim mailBodyDetails As String = "Location:  " + FME_AR.Zone + ControlChars.Tab + ControlChars.NewLine +
                                                                "Device: " + FME_AR.ToolId + " - " + FME_AR.ToolRec.Description + ControlChars.Tab + ControlChars.NewLine +
                                                                "Check Out User:  " + CurrentlyCheckingOut.Name + ControlChars.Tab + ControlChars.NewLine +
                                                                "This Device is being Checked Out with an expired maintenance date of " + tmp_toolrec.MaintDueDate.ToShortDateString

                                Email.SendEmail(App.Configuration.Email_ToAddress, App.Configuration.Email_FromAddress, App.Configuration.Email_Subject, mailBodyDetails, Nothing)
                            End If
                        End If
                    End If
                    tmp_toolrec = Nothing
                End If

                ' This test runs after the warnings, so an item the user confirmed can still be
                ' stopped here if it is already checked out of the IT area.
                If ActivityRecord.IsToolCheckedOutOfITArea(FME_AR.ToolId) Then '           TOOL IS SUPPOSED TO BE CHECKED OUT ALREADY! (Purple area)
                    MessageBoxDisplayed = True
                    ' If the prompt is cancelled, the remarks are blank and the exception is still
                    ' saved and emailed.
                    Dim MangerRemarks As String = InputBox("THIS TOOL IS SUPPOSED TO BE CHECKED OUT ALREADY! (M & TE Area: " + FME_AR.Zone + ")" + ControlChars.NewLine +
                                                           "Please enter remarks below to explain why this happened.", "Policy Violation")

                    If (Email IsNot Nothing) Then
                        If (App.Configuration.Email_Enabled) Then
                            Dim mailBodyDetails As String = "Location:  " + FME_AR.Zone + ControlChars.NewLine + ControlChars.NewLine +
                                                            "Device: " + FME_AR.ToolId + " - " + FME_AR.ToolRec.Description + ControlChars.NewLine + ControlChars.NewLine +
                                                            "Check Out User:  " + CurrentlyCheckingOut.Name + ControlChars.NewLine + ControlChars.NewLine +
                                                            "This Device is Checked Out and there was an attempt to Check it OUT" + ControlChars.NewLine + ControlChars.NewLine + MangerRemarks

                            Email.SendEmail(App.Configuration.Email_ToAddress, App.Configuration.Email_FromAddress, App.Configuration.Email_Subject, mailBodyDetails, Nothing)
                        End If
                    End If

                    ' The flag is cleared once the remarks prompt and the email are done.
                    MessageBoxDisplayed = False
                    FME_AR.CartId = CartID
                    FME_AR.Zone = CurrentZone
                    FME_AR.Disposition = 9
                    FME_AR.EmployeeIdOut = CurrentlyCheckingOut.EmployeeId
                    FME_AR.FirstName = CurrentlyCheckingOut.FirstName
                    FME_AR.LastName = CurrentlyCheckingOut.LastName
                    FME_AR.Remarks = MangerRemarks
                    FME_AR.ActionCode = "E"c
                    FME_AR.PCWO = CurrentPCWO
                    FME_AR.CheckOutScanPassed = False
                    ' CKOUTWHILEOUT records a check-out attempt on a tool that is already out; no
                    ' row is added.
                    Call SaveFMEActivity(CreateExceptionActivityRec("CKOUTWHILEOUT", FME_AR))
                    Call ClearDetailFields()
                    Exit Sub
                End If

                ' Check-out rows are white, while check-in rows are light green.
                Call AddRecordToCheckInOutListView(FME_AR, Color.White, False)
                Call PopulateItemFields(FME_AR)
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Fatal, "Error in {0}.InitializeForCheckOut:  {1}", Text, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Xor 1 switches the index between 0 and 1, so the status light alternates between the first
    ''' two colours in mScanFlashColors.
    ''' </summary>
    Private Sub tmrScanFlasher_Tick(sender As Object, e As EventArgs) Handles tmrScanFlasher.Tick
        mScanFlashState = mScanFlashState Xor 1
        tsslReaderStatus.BackColor = mScanFlashColors(mScanFlashState)
    End Sub

    ''' <summary>
    ''' True starts the flashing from colour 0, and False stops it and leaves colour 0 showing.
    ''' </summary>
    Private Sub FlashRFIDScanning(ByVal State As Boolean)
        'Flash the RFID Scanning status specified.
        If State Then
            mScanFlashState = 0
            ' Each colour shows for 500 ms, so one full on-off cycle takes one second.
            tmrScanFlasher.Interval = 500
            tmrScanFlasher.Enabled = True
        Else
            tmrScanFlasher.Enabled = False
            ' Resetting to colour 0 ensures flashing never stops on colour 1.
            tsslReaderStatus.BackColor = mScanFlashColors(0)
        End If
    End Sub

    ''' <summary>
    ''' Empties the tag, remarks, description and tool ID fields after an item is rejected or
    ''' handled as an exception; any error is logged, not raised.
    ''' </summary>
    Private Sub ClearDetailFields()
        Try
            lblTagID.Text = ""
            txtRemarks.Text = ""
            txtDescription.Text = ""
            txtToolID.Text = ""
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Fatal, "Error in ClearDetailFields:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub
End Class
