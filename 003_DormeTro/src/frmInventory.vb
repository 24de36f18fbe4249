' Runs an RFID inventory of tools for one zone. On load it lists the tools expected to be checked
' in there and starts a reader through SystemManager, then marks each tool whose tag is read.
' Reader events come through SystemManager or an LLRPControl, are moved to the UI thread with
' BeginInvoke, and end in HandleTagRead, which looks each tag up, refreshes its status and passes
' it to AddToInventory. Expected tools that are read turn green-yellow and raise the found count;
' other tools go to an exceptions list. Row colours serve as state, and SaveInventory and the
' mark-found menu read them to decide what was found, what to record and what to check back in.
Imports System.IO
Imports NAudio
Imports NAudio.Wave
Imports RenleTro.Logger
Imports RenleTro.RFID
Imports DormeTro.TorsaTiaCoreService

Public Class frmInventory
    Private WithEvents SysMgr As SystemManager
    Private WithEvents mImpinj As LLRPControl
    ''' <summary>
    ''' Holds the most recently handled tag so that back-to-back reads of the same tag are skipped.
    ''' A tag read again after a different tag is processed again.
    ''' </summary>
    Private LastTagID As String
    Private strChipID As String
    ''' <summary>
    ''' Index into mScanFlashColors, toggled between 0 and 1 by tmrScanFlasher_Tick.
    ''' </summary>
    Private mScanFlashState As Integer = 0
    Private mScanFlashColors() As Color = {Color.LimeGreen, Color.LightGreen}
    ''' <summary>
    ''' Guards FormClosing so that the reader shutdown runs at most once, even if the closing event
    ''' is raised again.
    ''' </summary>
    Private booIsClosing As Boolean = False
    Private AllAssets As List(Of ToolRecord)
    ''' <summary>
    ''' Number of expected tools marked found, shown in lblItemsFound. It rises only the first time
    ''' a row turns green-yellow, and the mark-found menu can lower it.
    ''' </summary>
    Private InventoryCount As Integer = 0
    Private intMaxHrsChkdOut As Integer = 0
    Private mInventoryZone As String
    Private ReaderStartTimeOut As Boolean = False
    Private TIDList As List(Of String)
    ''' <summary>
    ''' Last SystemManager state seen by StatusChange. The startup timer reads it to decide when to
    ''' stop retrying auto-scan.
    ''' </summary>
    Private ReaderStatus As SystemManager.CtrlState = SystemManager.CtrlState.Idle

    Public Property InventoryZone As String
        Get
            Return mInventoryZone
        End Get
        Set(value As String)
            mInventoryZone = value
        End Set
    End Property

    Private Sub frmInventory_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The flag is set before shutdown starts, so a second close request arriving during
            ' the DoEvents calls below skips the shutdown.
            If (booIsClosing = False) Then
                booIsClosing = True
                SysMgr.Disable_RFIDAutoScan()
                ' Processes pending window messages, including BeginInvoke calls queued by reader
                ' events, between stopping the scan and shutting the reader down.
                Application.DoEvents()
                SysMgr.ShutdownReader()
                Application.DoEvents()
                SysMgr = Nothing

            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in frmEditCyberDev_FormClosing:  " & ex.Message)
        End Try
    End Sub

    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Drops any earlier manager so that each load starts with a fresh SystemManager and
            ' its event wiring.
            If SysMgr IsNot Nothing Then
                SysMgr = Nothing
            End If
            SysMgr = New SystemManager
            StartUpSystem()

            ' Only tools currently checked in at the zone are listed as expected. Their count
            ' becomes lblExpecting, the figure SaveInventory compares with lblItemsFound.
            AllAssets = ToolRecord.GetToolsByLocation(CurrentZone)
            Dim cnt As Integer = 0
            Dim filteredList As New List(Of ToolRecord)
            For Each Tool In AllAssets
                If Tool.Tool_Status = ToolRecord.ToolStatus.CheckedIn Then
                    lvInventoryGood.Items.Add(CreateListViewItemFromAssetRecord(Tool))
                    cnt += 1
                End If
            Next

            lblExpecting.Text = cnt.ToString

            ' The first tick comes after 100 ms. The tick handler then raises the interval to 500
            ' ms for the retries that follow.
            Me.tmrReaderStartup.Interval = 100
            tmrReaderStartup.Enabled = True
            tmrReaderStartup.Start()
            Text = Text & " - " & InventoryZone
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in frmInventory_Load:  {0}", SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub StartUpSystem()
        Try
            ' Replaces any existing log targets with a single file logger at error level before
            ' the reader is started.
            AppLogger.Clear()

            AppLogger.Add(New FileLogger(LogLevel.Error1))
            If SysMgr IsNot Nothing Then
                ' The configured reader type selects both the reader enum and the matching licence
                ' key. Any value other than "RG900" is treated as Impinj.
                If App.Configuration.ReaderType = "RG900" Then
                    SysMgr.Reader_Type = SystemManager.ReaderType.RG900
                    SysMgr.LicenseKey = App.Configuration.RG900LicenseKey
                Else
                    SysMgr.Reader_Type = SystemManager.ReaderType.Impinj
                    SysMgr.LicenseKey = App.Configuration.ImpinjLicenseKey
                End If

                SysMgr.Startup_RFIDReader()


            End If
            tsslMessage.Text = ""
        Catch ex As Exception
            MsgBox(SystemManager.getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in StartUpSystem:  {0}",
               SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub tmrReaderStartup_Tick(sender As Object, e As EventArgs) Handles tmrReaderStartup.Tick
        ' After the first tick, retries run every 500 ms.
        Me.tmrReaderStartup.Interval = 500

        ' Stops retrying once StatusChange has reported ReadingTag. Until then, each tick
        ' re-enables auto-scan whenever the manager says it is connected.
        If ReaderStatus = SystemManager.CtrlState.ReadingTag Then
            Me.tmrReaderStartup.Stop()
            Me.tmrReaderStartup.Enabled = False
            Exit Sub
        End If
        If SysMgr.isConnected Then
            SysMgr.Enable_RFIDAutoScan()
        End If

        ' Set on every tick that does not stop the timer.
        ReaderStartTimeOut = True
    End Sub

    Private Sub DisableRFIDReader()
        ' Chooses the stop path from the same configured reader type used at startup.
        If App.Configuration.ReaderType = "RG900" Then
            DisableRG900Reader()
        Else
            DisableImpinjReader()
        End If
    End Sub

    Private Sub DisableRG900Reader()
        Try
            SysMgr.Disable_RFIDAutoScan()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in EisableRG900Reader:  {0}",
               SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub DisableImpinjReader()
        Try
            ' With no LLRP control object, stopping goes through SysMgr. With one, DisableRead is
            ' called only when it is both connected and running, so stopping an idle reader does
            ' nothing.
            If mImpinj Is Nothing Then
                SysMgr.Disable_RFIDAutoScan()
            ElseIf mImpinj.IsConnected AndAlso mImpinj.IsRunning Then
                mImpinj.DisableRead()
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in DisableImpinjReader:  {0}",
               SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub MRFIDCtrl_RFIDTagsObserved(sender As Object, TagActivity As ArrayList) Handles mImpinj.TagsObserved
        Try
            ' The reader raises events off the UI thread. BeginInvoke posts this same handler to
            ' the UI thread without blocking the caller, and that second call takes the Else
            ' branch.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.TagObservedDelegate(AddressOf MRFIDCtrl_RFIDTagsObserved), sender, TagActivity)
            Else
                ' Each batch gets a fresh list of serialized TIDs built from the tag activity
                ' records.
                TIDList = New List(Of String)
                TIDList.Clear()
                For Each tag As LLRPControl.TagActivity In TagActivity
                    TIDList.Add(tag.SerializedTIDString())
                Next

                HandleTagRead(TIDList)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in mImpinjCtrl_HandleTagRead:  {0}",
               SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the LLRP handler for SystemManager reads: marshal to the UI thread, copy the
    ''' tag strings, and then run the shared handling.
    ''' </summary>
    Private Sub HandleRFIDTagRead(TagList As List(Of String)) Handles SysMgr.TagRead
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New SystemManager.TagReadDelegate(AddressOf HandleRFIDTagRead), TagList)
            Else
                TIDList = New List(Of String)
                TIDList.Clear()
                For Each tag As String In TagList
                    TIDList.Add(tag)
                Next

                ' Empty batches are dropped here. The LLRP path passes empty batches on, where
                ' they only set lblCount.
                If TIDList.Count > 0 Then
                    HandleTagRead(TIDList)
                End If
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in HandleRFIDTagRead:  " & ex.ToString)
        End Try
    End Sub

    Private Sub HandleTagRead(TagList As List(Of String))
        Try
            ' The batch size is written to lblCount, but the label is then hidden.
            lblCount.Text = TagList.Count.ToString
            lblCount.Visible = False
            For Each binFoundTagValue As String In TagList
                Dim tr As ToolRecord = Nothing
                Try
                    tsslMessage.Text = ""
                    ' A tag equal to LastTagID is skipped without sound or lookup. For example,
                    ' the batch A, A, B handles A once and B once, and a later batch starting with
                    ' B skips that B.
                    If binFoundTagValue <> LastTagID Then
                        Dim wo = New WaveOut()
                        ' The scan sound is read from ItemScanned.wav in the working directory for
                        ' each new tag, converted to PCM and played at the configured volume. If
                        ' the file is missing, the exception is caught by the per-tag handler, and
                        ' LastTagID and the lookup for that tag are skipped.
                        Dim data = File.ReadAllBytes("ItemScanned.wav")
                        Dim ms = New MemoryStream(data)
                        Dim soundStream = New BlockAlignReductionStream(WaveFormatConversionStream.CreatePcmStream(New WaveFileReader(ms)))
                        wo.Init(soundStream)
                        ReleaseOnStop(wo, soundStream)
                        wo.Volume = App.Configuration.VolumeSlider
                        wo.Play()
                        ' LastTagID is updated before the lookup, so an unknown tag is also not
                        ' looked up again while it keeps being read in a row.
                        LastTagID = binFoundTagValue
                        tr = ToolRecord.LookUpToolByTagID(binFoundTagValue)
                        If tr IsNot Nothing Then
                            ' The stored status is replaced with the live status from the core
                            ' service, so AddToInventory classifies the tool by its current state.
                            tr.Tool_Status = Globals.CoreService.GetToolStatus(tr.ToolId)
                            ' An empty ToolId and a missing ToolId both show "Unknown Tag"; only a
                            ' record with a real ToolId is added to the inventory.
                            If tr.ToolId = "" Then
                                tsslMessage.Text = "Unknown Tag"
                                ' Continue For moves on to the remaining tags in this batch.
                                Continue For
                            End If
                            If tr.ToolId IsNot Nothing Then
                                AddToInventory(tr)
                                tsslMessage.Text = "Tag Found"
                            Else
                                tsslMessage.Text = "Unknown Tag"
                            End If
                        Else
                            tsslMessage.Text = "Unknown Tag"
                            ' Continue For moves on to the remaining tags in this batch.
                            Continue For
                        End If
                    End If


                Catch ex As Exception
                    ' A failure on one tag is logged as a warning, and the loop goes on with the
                    ' rest of the batch.
                    AppLogger.LogMsgUncond(LogLevel.Warning, "Error in HandleTagRead.For Each Tag {0}", ex.Message)
                End Try
            Next

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in HandleTagRead:  {0}",
                                   SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub StatusChange(sender As SystemManager, Status As SystemManager.CtrlState) Handles SysMgr.StatusChange
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New SystemManager.StatusChangeDelegate(AddressOf StatusChange), sender, Status)
            Else
                ' Any non-scanning state stops the flasher first. A ReadingTag state restarts it
                ' after the label colours are set, so the flashing starts from LimeGreen.
                If Status <> SystemManager.CtrlState.ReadingTag Then
                    FlashRFIDScanning(False)
                End If
                ' Recorded before the label update so that the startup timer sees the new state
                ' even if the Select below throws.
                ReaderStatus = Status
                Select Case Status
                    Case SystemManager.CtrlState.Faulted
                        tsslReaderStatus.Text = "Error"
                        tsslReaderStatus.ForeColor = Color.White
                        tsslReaderStatus.BackColor = Color.Red
                    Case SystemManager.CtrlState.ReadingTag
                        tsslReaderStatus.Text = "(( Scanning ))"
                        tsslReaderStatus.ForeColor = Color.Black
                        tsslReaderStatus.BackColor = Color.LimeGreen
                    ' Idle and OnLine both show "On-Line". States not listed here leave the label
                    ' as it was.
                    Case SystemManager.CtrlState.Idle
                        tsslReaderStatus.Text = "On-Line"
                        tsslReaderStatus.ForeColor = Color.Black
                        tsslReaderStatus.BackColor = Color.LimeGreen
                    Case SystemManager.CtrlState.Stopped
                        tsslReaderStatus.Text = "Stopped"
                        tsslReaderStatus.ForeColor = Color.White
                        tsslReaderStatus.BackColor = Color.Red
                    Case SystemManager.CtrlState.Initializing
                        tsslReaderStatus.Text = "Initializing"
                        tsslReaderStatus.ForeColor = Color.Black
                        tsslReaderStatus.BackColor = Color.LimeGreen
                    Case SystemManager.CtrlState.OnLine
                        tsslReaderStatus.Text = "On-Line"
                        tsslReaderStatus.ForeColor = Color.Black
                        tsslReaderStatus.BackColor = Color.LimeGreen
                End Select
                If Status = SystemManager.CtrlState.ReadingTag Then
                    FlashRFIDScanning(True)
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in StatusChange:  {0}",
               SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors StatusChange for the LLRP control, with Running as the scanning state. It does not
    ''' update ReaderStatus, so the startup timer reacts only to SystemManager states.
    ''' </summary>
    Private Sub mImpinj_StatusChanged(sender As LLRPControl, status As LLRPControl.CtrlState) Handles mImpinj.StatusChange
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.StatusChangeDelegate(AddressOf mImpinj_StatusChanged), sender, status)

            Else
                If status <> LLRPControl.CtrlState.Running Then
                    FlashRFIDScanning(False)
                End If

                Select Case status
                    Case LLRPControl.CtrlState.Faulted
                        tsslReaderStatus.Text = "Error"
                        tsslReaderStatus.ForeColor = Color.White
                        tsslReaderStatus.BackColor = Color.Red
                    Case LLRPControl.CtrlState.Running
                        tsslReaderStatus.Text = "(( Scanning ))"
                        tsslReaderStatus.ForeColor = Color.Black
                        tsslReaderStatus.BackColor = Color.LimeGreen
                    Case LLRPControl.CtrlState.Idle
                        tsslReaderStatus.Text = "On-Line"
                        tsslReaderStatus.ForeColor = Color.Black
                        tsslReaderStatus.BackColor = Color.LimeGreen
                    Case LLRPControl.CtrlState.Stopped
                        tsslReaderStatus.Text = "Stopped"
                        tsslReaderStatus.ForeColor = Color.White
                        tsslReaderStatus.BackColor = Color.Red
                    Case LLRPControl.CtrlState.Initializing
                        tsslReaderStatus.Text = "Initializing"
                        tsslReaderStatus.ForeColor = Color.Black
                        tsslReaderStatus.BackColor = Color.LimeGreen
                End Select
                If status = LLRPControl.CtrlState.Running Then
                    FlashRFIDScanning(True)
                End If
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in mImpinj_StatusChanged:  {0}",
               SystemManager.getFullErrorMessage(ex))
        End Try
    End Sub

    Private Sub mImpinj_ConnectionStatusChanged(IsConnected As Boolean) Handles mImpinj.ConnectionStatusChanged
        Try
            If Me.InvokeRequired Then
                Me.BeginInvoke(New LLRPControl.ConnectionStatusChangedDelegate(AddressOf mImpinj_ConnectionStatusChanged), IsConnected)

            Else
                ' The connection change is not shown; on the UI thread it only processes pending
                ' messages.
                Application.DoEvents()
            End If
        Catch ex As Exception
            AppLogger.LogMsg(LogLevel.Warning, "Exception: mImpinj_ConnectionStatusChanged: {0}", ex.Message)
        End Try
    End Sub

    Private Sub tmrScanFlasher_Tick(sender As Object, e As EventArgs) Handles tmrScanFlasher.Tick
        ' Xor 1 flips the index 0 to 1 and 1 to 0, so each 500 ms tick alternates the two colours.
        mScanFlashState = mScanFlashState Xor 1
        tsslReaderStatus.BackColor = mScanFlashColors(mScanFlashState)
    End Sub

    Private Sub FlashRFIDScanning(State As Boolean)
        If State Then
            ' Flashing always starts from index 0. Turning it off leaves the first colour,
            ' LimeGreen, on the label.
            mScanFlashState = 0
            tmrScanFlasher.Interval = 500
            tmrScanFlasher.Enabled = True
        Else
            tmrScanFlasher.Enabled = False
            tsslReaderStatus.BackColor = mScanFlashColors(0)
        End If
    End Sub

    Private Sub AddToInventory(AssRec As TorsaTiaCoreService.ToolRecord)
        Try
            Dim lvi As ListViewItem = CreateListViewItemFromAssetRecord(AssRec)
            ' An expected tool is one that is checked in and whose base location is the current
            ' zone. It is matched against the expected list by ToolId in the first column. If no
            ' row matches, nothing changes and the count does not move.
            If AssRec.Tool_Status = ToolRecord.ToolStatus.CheckedIn And AssRec.BaseLocation = CurrentZone Then
                For Each item As ListViewItem In lvInventoryGood.Items
                    If item.Text = AssRec.ToolId Then
                        ' A row already green-yellow was counted before, so a repeat read does not
                        ' count it twice.
                        If item.BackColor = Color.GreenYellow Then Exit For
                        InventoryCount += 1
                        item.BackColor = Color.GreenYellow
                        Exit For
                    End If
                Next
            Else
                ' Tools outside the expected set go to the exceptions list: red (Tomato) if
                ' checked out, and yellow for any other status or a different base location. This
                ' overwrites the light blue out-of-service colour.
                If AssRec.Tool_Status = ToolRecord.ToolStatus.CheckedOut Then
                    lvi.BackColor = Color.Tomato
                Else
                    lvi.BackColor = Color.Yellow
                End If
                ' Exception rows are also unique by ToolId. A duplicate exits early, which leaves
                ' lblItemsFound as it was.
                For Each item As ListViewItem In lvInventoryException.Items
                    If item.Text = AssRec.ToolId Then
                        Exit Sub
                    End If
                Next
                lvInventoryException.Items.Add(lvi)
            End If

            lblItemsFound.Text = InventoryCount.ToString
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Warning, "Error adding to inventory:  {0}", ex.Message)
            MsgBox("Error adding to inventory:  " & SystemManager.getFullErrorMessage(ex))

        End Try

    End Sub

    ''' <summary>
    ''' Builds a six-column row (ID, serial, description, in-service date, out-of-service date,
    ''' consumable) and keeps the record in Tag for later use by SaveInventory. If an error occurs,
    ''' Nothing is returned.
    ''' </summary>
    Private Function CreateListViewItemFromAssetRecord(AssRec As ToolRecord) As ListViewItem

        Dim lvi As ListViewItem = Nothing
        Try
            Dim MaxSize As Integer = 20
            ' The description is cut to at most 20 characters. For example, a 35-character
            ' description shows its first 20 characters, and an 8-character one shows all 8.
            If AssRec.Description.Length > 20 Then
                MaxSize = 20
            Else
                MaxSize = AssRec.Description.Length
            End If

            lvi = New ListViewItem({AssRec.ToolId,
                AssRec.SerialNumber,
                AssRec.Description.Substring(0, MaxSize),
                AssRec.InServiceDate.ToShortDateString,
                AssRec.OutServiceDate.ToShortDateString,
                AssRec.Consumable.ToString})
            ' Any out-of-service date after 1950-01-01 marks the tool as out of service: " * OOS"
            ' is appended to the description and the row turns light blue.
            If AssRec.OutServiceDate > New DateTime(1950, 1, 1) Then    '   Asset is OUT-OF-SERVICE
                lvi.SubItems(2).Text &= " * OOS"
                lvi.BackColor = Color.LightBlue
            End If
            lvi.Tag = AssRec
            Return lvi

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error Creating ListViewItem:  {0}", ex.Message)
        End Try
        Return lvi

    End Function

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        ' Starts auto-scan through SysMgr whatever the configured reader type, while Stop chooses
        ' its path by reader type.
        SysMgr.Enable_RFIDAutoScan()
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        DisableRFIDReader()
    End Sub

    Private Sub llClearList_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llClearList.LinkClicked
        ' Clears only the simple TID list; the inventory lists and counts are kept.
        lstSimpleTID.Items.Clear()
    End Sub


    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        ' The form closes only when SaveInventory returns True. Closing then runs FormClosing,
        ' which shuts the reader down.
        If (SaveInventory()) Then
            Me.Close()
        End If
    End Sub

    Private Function SaveInventory() As Boolean
        ' The inventory ID is made before anything is saved and is used for the master row, the
        ' detail rows and the check-in remarks.
        Dim inventoryID As String = CoreService.EncodeInventoryID()

        Try
            If lvInventoryGood.Items.Count > 0 Then
                Try
                    ' For example, with 10 expected and 7 found the user is asked to confirm. Any
                    ' answer other than Yes, including Cancel, returns False and keeps the form
                    ' open. If a label is not numeric, the conversion throws and the check is
                    ' skipped.
                    If CInt(lblItemsFound.Text) < CInt(lblExpecting.Text) Then
                        If MsgBox(lblExpecting.Text & " Item(s) were expected, but " & lblItemsFound.Text & " were found.  Do you still want to stop the inventory?", MsgBoxStyle.YesNoCancel, "Missing items") <> MsgBoxResult.Yes Then
                            Return False
                        End If
                    End If
                Catch ex As Exception
                End Try

                ' The first current user is recorded as the employee for the inventory and for any
                ' check-ins below.
                Dim employeeID As String = CurrentUsers(0).EmployeeId
                If (CoreService.InsertInventoryMaster(inventoryID, employeeID, CurrentZone)) Then
                    Dim itemRecord As ToolRecord

                    For Each item As ListViewItem In lvInventoryGood.Items
                        ' Detail rows are written only for expected tools not marked green-yellow,
                        ' so the details list the tools that were expected but not found.
                        If item.BackColor <> Color.GreenYellow Then
                            itemRecord = DirectCast(item.Tag, ToolRecord)
                            If Not CoreService.InsertInventoryDetail(itemRecord.TagID, inventoryID, itemRecord.ToolId) Then
                                AppLogger.LogMsgUncond(LogLevel.Error1, "Error inserting inventory detail:  Unknown error")
                            End If
                        End If
                    Next
                Else
                    AppLogger.LogMsgUncond(LogLevel.Error1, "Error inserting Inventory Master:  Unknown error")
                End If
            End If


            ' Red (Tomato) rows are tools that were read here while recorded as checked out.
            ' Yellow exception rows are never written back.
            If lvInventoryException.Items.Count > 0 Then
                Dim cnt As Integer = 0
                For Each lvi As ListViewItem In lvInventoryException.Items
                    If lvi.BackColor = Color.Tomato Then
                        cnt += 1
                    End If
                Next
                If cnt > 0 Then
                    If MsgBox("There were " & cnt.ToString & " inventory item(s) found that were supposed to be checked out.  Do you want to mark them as being checked in?", MsgBoxStyle.YesNo, "Inventory Exceptions") = MsgBoxResult.Yes Then
                        For Each lvi As ListViewItem In lvInventoryException.Items
                            If lvi.BackColor = Color.Tomato Then
                                Dim tool As ToolRecord = DirectCast(lvi.Tag, ToolRecord)
                                tool.Tool_Status = ToolRecord.ToolStatus.CheckedIn
                                '   Write to the record that this tool is CHECKED IN 
                                If UpdateToolStatus(tool, CurrentUsers(0).EmployeeId, InventoryZone, "", New DateTime(1900, 1, 1)) < 1 Then
                                    AppLogger.LogMsgUncond(LogLevel.Error1, "Error marking inventory item as 'IN'")
                                End If
                                '   Now, make an active_device entry to show that the tool is being checked in with a remark that it was checked in by an inventory
                                Dim actRec As New ActivityRecord
                                ' Looks up the open check-out activity for the tag at the tool's
                                ' base location and closes it as a check-in. The remark names this
                                ' inventory, and both check-in scan flags are set to False.
                                actRec = ActivityRecord.GetChkOutActivityRecordByTID(tool.TagID, tool.BaseLocation)
                                If actRec IsNot Nothing Then
                                    actRec.Disposition = 0
                                    actRec.DateIN = Now
                                    actRec.ActionCode = "I"c
                                    actRec.Remarks = "Checked In as a Result of Inventory " & inventoryID
                                    actRec.CheckInScanPerformed = False
                                    actRec.CheckInScanPassed = False
                                    actRec.EmployeeIdIn = CurrentUsers(0).EmployeeId
                                    actRec.Timestamp = Now
                                End If
                                If Not ActivityRecord.UpdateRecord(actRec) Then
                                    MsgBox("The Check-In of the Inventory Record failed", MsgBoxStyle.Exclamation, Name & " - Update Error")
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            ' Returns True even when master, detail or status writes fail, because those failures
            ' are only logged or shown.
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)

            Return False
        End Try
    End Function

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            If MsgBox("Are you sure you want to cancel this inventory?", MsgBoxStyle.YesNo, "Cancel Inventory?") = MsgBoxResult.Yes Then
                ' Discards the on-screen results and closes without calling SaveInventory.
                lvInventoryException.Items.Clear()
                lvInventoryGood.Items.Clear()
                InventoryCount = 0
                lblExpecting.Text = "0"
                lblItemsFound.Text = "0"
                Me.Close()
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error1, "Error in btnCancel_Click:  {0}", ex.Message)
        End Try
    End Sub

    Private Sub MarkFoundToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkFoundToolStripMenuItem.Click
        Try
            ' Manually toggles the selected expected rows. A row that is not green-yellow becomes
            ' green-yellow and adds one to the count; a green-yellow row turns white and subtracts
            ' one. The found label is then refreshed.
            For Each li As ListViewItem In lvInventoryGood.Items
                If li.Selected Then
                    If li.BackColor <> Color.GreenYellow Then
                        li.BackColor = Color.GreenYellow
                        InventoryCount += 1
                    Else
                        li.BackColor = Color.White
                        InventoryCount -= 1
                    End If
                End If
            Next
            lblItemsFound.Text = InventoryCount.ToString
        Catch ex As Exception
        End Try
    End Sub

End Class
