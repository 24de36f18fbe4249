' Loads, creates and edits a tool record, found either from an asset ID typed into txtToolID or
' from an RFID tag read by the reader that SystemManager drives. Load connects the core service,
' starts the reader and fills the combos. Reader events come in on another thread and are
' re-posted to the UI thread. HandleTagRead then hands each tag to GetToolByTID, and the Search
' button or Enter key hands the typed ID to GetToolByToolID. Both lookups fill the screen and set
' the form-level fields DataBaseAction, ToolRec, SavedTagID and InitToolID, which btnSave_Click
' reads. The save validates with ToolRecEditOK, copies the screen into the record with
' UpDateToolRec, writes the tool and its tag association, then clears all state and turns
' auto-scan back on for the next item.
Imports RenleTro.Windows.Forms
Imports RenleTro.Logger
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices


Public Class frmEditAsset
 

    ''' <summary>
    ''' Declared WithEvents so that HandleRFIDTagRead and StatusChange are bound to it. Load creates
    ''' a fresh instance, and FormClosing shuts the reader down and sets the field to Nothing, so
    ''' the handlers only get events between those two points.
    ''' </summary>
    Private WithEvents SysMgr As SystemManager
    ''' <summary>
    ''' Flipped between 0 and 1 by tmrScanFlasher_Tick and used as an index into mScanFlashColors.
    ''' The color array must therefore keep exactly two entries.
    ''' </summary>
    Private mScanFlashState As Integer = 0
    Private mScanFlashColors() As Color = {Color.LimeGreen, Color.LightGreen}
    Private ReaderStartTimeOut As Boolean = False

    Private booIsClosing As Boolean = False

    Private mValidator As FormValidator
    ''' <summary>
    ''' Record currently shown on screen. Nothing means no stored tool is loaded. btnSave_Click
    ''' creates a new one for an INSERT and sets it back to Nothing after a save.
    ''' </summary>
    Private ToolRec As TorsaTiaCoreService.ToolRecord = Nothing
    ''' <summary>
    ''' Created on demand in btnSave_Click when a tag must be linked to a tool. UpDateToolRec only
    ''' touches it when it already exists.
    ''' </summary>
    Private TagAssocRec As TorsaTiaCoreService.TagAssocRecord = Nothing
    ''' <summary>
    ''' The last tag acted on. HandleTagRead stops when the same tag comes in again. It is blanked
    ''' by Save, Cancel, Restart and Start Reader so the same tag can be scanned again after any of
    ''' those.
    ''' </summary>
    Private LastTagID As String
    ''' <summary>
    ''' A tag scanned before any asset ID was known. ClearScreen blanks txtTagID, so GetToolByToolID
    ''' writes this value back after a lookup.
    ''' </summary>
    Private SavedTagID As String = ""
    Private mToolId As String = ""
    Public Property ToolID As String
        Get
            Return mToolId
        End Get
        Set(value As String)
            mToolId = value
        End Set
    End Property
    ''' <summary>
    ''' Last state reported through StatusChange. It starts as Idle, and Load and
    ''' tmrReaderStartup_Tick both read it.
    ''' </summary>
    Private ReaderStatus As SystemManager.CtrlState = SystemManager.CtrlState.Idle

    ''' <summary>
    ''' Holds "", "INSERT" or "UPDATE". The lookups set it, ToolRecEditOK runs its duplicate checks
    ''' only for "INSERT", btnSave_Click picks its write path from it, and ClearScreen resets it to
    ''' "".
    ''' </summary>
    Private DataBaseAction As String = ""
    ''' <summary>
    ''' Set to True by UpDateToolRec when any field differs from the record. When it stays False,
    ''' the save writes nothing but still resets the form.
    ''' </summary>
    Private RecrdChanged As Boolean = False
    Private TIDList As List(Of String) = Nothing
    Private acscAssetID As AutoCompleteStringCollection
    ''' <summary>
    ''' Asset ID as it was when the record was loaded. On an UPDATE, if the ID box no longer matches
    ''' it at save time, btnSave_Click treats the save as a rename.
    ''' </summary>
    Private InitToolID As String = ""

    ''' <summary>
    ''' Auto-scan is switched off before the reader is shut down. The DoEvents calls let queued UI
    ''' messages run between steps, including tag or status events already posted by BeginInvoke.
    ''' Errors are only logged, so the form still closes.
    ''' </summary>
    Private Sub frmEditCyberDev_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            SysMgr.Disable_RFIDAutoScan()
            Application.DoEvents()
            SysMgr.ShutdownReader()
            Application.DoEvents()
            SysMgr = Nothing

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in frmEditCyberDev_FormClosing:  " & ex.Message)
        End Try

    End Sub

    Private Sub frmEditCyberDev_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        ' F5 does the same as the Restart Reader menu item: it clears the screen and the
        ' remembered tags, then re-enables auto-scan.
        If e.KeyCode = Keys.F5 Then
            ReStartReaderToolStripMenuItem_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Work runs in this order: logger, one-time settings setup, combos, validator, database,
    ''' reader, zones, autocomplete lists, then either a lookup by a preset ToolID or the reader
    ''' start-up timer. An exception after the first step is logged by the outer Catch, and every
    ''' later step is skipped.
    ''' </summary>
    Private Sub frmEditCyberDev_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim strConnString As String = ""

        Try
            AppLogger.Clear()
            AppLogger.Add(New FileLogger(LogLevel.Err))

            Application.DoEvents()

            Try
                ' When SettingsUpgraded is false, the settings are initialized, the flag is set,
                ' and the settings are written. The next start then skips this block. A failure
                ' here is logged and Load carries on.
                If Not CBool(App.Configuration.SettingsUpgraded) Then
                    App.Configuration.Initialize()
                    App.Configuration.SettingsUpgraded = True
                    App.Configuration.Write()
                End If

            Catch ex As Exception
                Application.DoEvents()
                AppLogger.LogMsgUncond(LogLevel.Err, "Error frmEditCyberDev_Load.SettingUpgraded:  " & ex.Message)
            End Try

            'load disposition combo
            Dim DispositionList = [Enum].GetNames(GetType(ToolDispositionEnum))
            ' The combo holds the enum member names, so UpDateToolRec can turn cboDisposition.Text
            ' back into the enum with Enum.Parse, and PopulateScreen can show it with ToString.
            For Each Disp As String In DispositionList
                cboDisposition.Items.Add(Disp)
            Next

            mValidator = New FormValidator()
            LoadValidationSettings()
            lblMessage.Text = ""

            strConnString = App.Configuration.SQLConnectionString
            ' The shared service is built only when it does not exist yet and the connection
            ' string actually opens. When it already exists, the string is only tested again to
            ' set the status label.
            If CoreService Is Nothing Then
                If TestSQLConnectionString(strConnString) Then
                    CoreService = New TorsaTiaCoreService(App.Configuration.DBServerName, App.Configuration.DBName,
                                                             App.Configuration.DBUserID, App.Configuration.DBPassWord)
                    If Not CoreService Is Nothing Then
                        tsslDBStatus.Text = "Connected"
                        tsslDBStatus.BackColor = Color.LimeGreen
                        lblMessage.Text = "Database Connected"
                    Else
                        tsslDBStatus.Text = "Error"
                        tsslDBStatus.BackColor = Color.Red

                    End If

                End If
            Else
                If TestSQLConnectionString(strConnString) Then
                    tsslDBStatus.Text = "Connected"
                    tsslDBStatus.BackColor = Color.LimeGreen
                    lblMessage.Text = "Database Connected"
                Else
                    tsslDBStatus.Text = "Error"
                    tsslDBStatus.BackColor = Color.Red
                End If
            End If

            ' The label shows Stopped until StatusChange reports another state.
            tsslReaderStatus.Text = "Stopped" 'Assume it's stopped
            tsslReaderStatus.ForeColor = Color.White
            tsslReaderStatus.BackColor = Color.Red

            ' A new SystemManager is made on every load. StartUpSystem must run after this line
            ' because it sets the reader type and licence key on this instance.
            SysMgr = Nothing
            SysMgr = New SystemManager()
            StartUpSystem()
            ' ReaderStatus starts as Idle, so this message also shows when no status change has
            ' been handled yet.
            If ReaderStatus = SystemManager.CtrlState.OnLine Or ReaderStatus = SystemManager.CtrlState.Idle Then
                lblMessage.Text = "RFID Reader Connected"
            End If

            'We are not using Carts here
            CartID = CurrentZone

            Dim blnFoundDefault As Boolean = False
            ' Only active zones are listed. SetBaseLocation then selects CurrentZone if it is in
            ' the list; otherwise nothing is selected.
            For Each Zone As TorsaTiaCoreService.ZoneRecord In AllZones
                If Zone.Active Then
                    cboBaseLocation.Items.Add(Zone.Zone)
                    If CurrentZone = Zone.Zone Then blnFoundDefault = True
                End If
            Next
            SetBaseLocation(CurrentZone)

            ' The setting is read in seconds and converted with CInt.
            MessageTimeOut = CInt(App.Configuration.MessageTimeOutSeconds)

            ' Two description lists are fetched. The one fetched with True feeds autocomplete on
            ' the description box.
            ToolTypes = CoreService.GetAllToolDescriptions(False)
            ToolTypesEdited = CoreService.GetAllToolDescriptions(True)
            txtDescription.AutoCompleteCustomSource = ToolTypesEdited
            ' Every known asset ID feeds autocomplete on txtToolID.
            acscAssetID = TorsaTiaCoreService.ToolRecord.GetAllAssetIDs
            txtToolID.AutoCompleteCustomSource = acscAssetID

            'Attempt to get the tool record by ID, else get store the tagID until a toolID is scanned or entered
            If mToolId <> "" Then
                ' A caller that set ToolID before showing the form gets that record loaded
                ' straight away, and the reader start-up timer is not started.
                GetToolByToolID(mToolId)
            Else
                Application.DoEvents()
                ' Otherwise the start-up timer fires first after 100 ms and then every 500 ms
                ' until scanning begins. The out-of-service date starts at 1/1/1900, which this
                ' form uses to mean no date.
                tmrReaderStartup.Interval = 100
                tmrReaderStartup.Enabled = True
                tmrReaderStartup.Start()
                Application.DoEvents()
                dtpOutServiceDate.Value = #1/1/1900#

            End If

            'Load all Device Types
            If CoreService.GetDeviceTypes(AllDeviceTypes) AndAlso AllDeviceTypes.Count > 0 Then
                ' The category list is filled only when the fetch succeeds and returns at least
                ' one device type.
                For Each rec In AllDeviceTypes
                    cboCategory.Items.Add(rec.DeviceType)

                Next
            End If

            Application.DoEvents()
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error frmEditCyberDev_Load:  " & ex.Message)
        End Try

    End Sub

    Private Sub frmEditCyberDev_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Focus is set here and not in Load because the form is not yet visible during Load.
        txtToolID.Focus()
    End Sub

    ''' <summary>
    ''' Only registers the rules. Nothing is checked until ToolRecEditOK calls IsControlValid for
    ''' each control, in its own order.
    ''' </summary>
    Private Sub LoadValidationSettings()
        Try

            mValidator.AddNotBlank(txtTagID)
            mValidator.AddNotBlank(txtToolID)
            mValidator.AddNotBlank(txtSerialNumber)
            mValidator.AddNotBlank(cboDisposition)

            mValidator.AddDouble(txtUnitCost, 1, 0, 10000000, 11)
            mValidator.AddInteger(txtMaintInterval, 12, 1, 365) 'not empty, Not required

            mValidator.AddNotBlank(cboBaseLocation)
            mValidator.AddNotBlank(cboCategory)

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in {0}.LoadValidationSettings:  {1}", Me.Text, ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The reader type comes from a configuration string; any value other than the one literal
    ''' tested here selects the other type. The licence key is then taken to match that type before
    ''' the reader starts. A failure is shown and logged, and the form keeps running without a
    ''' reader.
    ''' </summary>
    Private Sub StartUpSystem()
        Try


            If App.Configuration.ReaderType = "RG900" Then
                SysMgr.Reader_Type = SystemManager.ReaderType.RG900
            Else
                SysMgr.Reader_Type = SystemManager.ReaderType.Impinj
            End If

            If Not SysMgr Is Nothing Then
                If SysMgr.Reader_Type = SystemManager.ReaderType.RG900 Then
                    SysMgr.LicenseKey = App.Configuration.RG900LicenseKey
                Else
                    SysMgr.LicenseKey = App.Configuration.ImpinjLicenseKey
                End If
                SysMgr.Startup_RFIDReader()
            End If

        Catch ex As Exception
            MsgBox(SystemManager.getFullErrorMessage(ex))
            AppLogger.LogMsgUncond(LogLevel.Err, "Error StartUpSystem:  " & ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Three cases, depending on the scanned tag and what is on screen. (1) The tag belongs to a
    ''' stored tool: that tool is loaded as an UPDATE. (2) A record is already loaded: its own
    ''' non-blank tag blocks the new one with a warning. (3) Nothing is loaded: this is an INSERT,
    ''' unless the typed ID already exists, in which case that tool is loaded as an UPDATE.
    ''' </summary>
    Private Sub GetToolByTID(pTID As String)
        Try
            Dim Rec As TorsaTiaCoreService.ToolRecord = Nothing
            Rec = TorsaTiaCoreService.ToolRecord.LookUpToolByTagID(pTID)

            ' The scanned tag goes on screen before branching. In the first branch ClearScreen
            ' blanks it, and PopulateScreen puts it back from the found record. If the loaded
            ' record has a blank tag, the scanned tag stays on screen, and the next save attaches
            ' it.
            txtTagID.Text = pTID
            If Not Rec Is Nothing Then
                ToolRec = Rec
                ClearScreen()
                PopulateScreen(ToolRec)
                DataBaseAction = "UPDATE"
                InitToolID = txtToolID.Text
                txtSerialNumber.Focus()

            ElseIf Not ToolRec Is Nothing Then 'If true, then this tool already has a TagID and that tag is different than the one scanned.
                If ToolRec.TagID.Trim <> "" Then
                    MsgBox("This Asset is already associated with a RFID Tag", MsgBoxStyle.Exclamation, "Tool Update Error")
                End If
            Else
                'We didn't find a tool with the tagID. Check if a toolId has been entered or saved
                DataBaseAction = "INSERT"
                If txtToolID.Text.Trim <> "" Then
                    If TorsaTiaCoreService.ToolRecord.DoesToolExist(txtToolID.Text) Then
                        ' ClearScreen is not called here, so the scanned tag stays in txtTagID
                        ' unless the record has its own non-blank tag, which PopulateScreen writes
                        ' over it.
                        ToolRec = New TorsaTiaCoreService.ToolRecord(txtToolID.Text)
                        PopulateScreen(ToolRec)
                        DataBaseAction = "UPDATE"
                        InitToolID = txtToolID.Text
                    Else
                        SavedTagID = pTID
                        txtDescription.Focus()
                    End If
                Else
                    ' The tag is kept until an asset ID is typed or searched. GetToolByToolID then
                    ' puts it back on screen.
                    SavedTagID = pTID
                    'So, txtToolID is blank and hopefully lblMessage is telling the User to 
                    'either Enter a ToolID or Scan the Device. Two Use Cases
                    txtToolID.Enabled = True
                    txtToolID.Focus()

                End If
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error GetToolByTID:  " & ex.Message)
        End Try
    End Sub
    Private Sub GetToolByToolID(pToolId As String)

        Try

            ' Cleared first so that an ID with no match leaves no earlier record behind for
            ' btnSave_Click to update.
            ToolRec = Nothing
            If TorsaTiaCoreService.ToolRecord.DoesToolExist(pToolId) Then
                ClearScreen()
                ToolRec = New TorsaTiaCoreService.ToolRecord(pToolId)
                PopulateScreen(ToolRec)
                ' A tag scanned before the asset ID was entered is put on screen, so the save attaches
                ' it to the loaded record.
                If SavedTagID <> "" Then 'If a tagId was scanned prior to the toolid being entered...
                    txtTagID.Text = SavedTagID
                End If
                ' Taken after the screen is filled. btnSave_Click compares the ID box with it to
                ' detect a rename.
                InitToolID = txtToolID.Text
                DataBaseAction = "UPDATE"
                txtDescription.Focus()
            Else
                ClearScreen()
                ' Restores the typed ID and any scanned tag that ClearScreen just blanked.
                txtToolID.Text = pToolId
                txtTagID.Text = SavedTagID
                'So, there is no Tool with this ID
                DataBaseAction = "INSERT"
                txtDescription.Focus()
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error GetToolByToolID:  " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every input to empty or unselected, the in-service date to today, and the other dates
    ''' to the 1/1/1900 no-date value. It does not touch ToolRec, SavedTagID or LastTagID; callers
    ''' reset those themselves.
    ''' </summary>
    Private Sub ClearScreen()
        Try

            txtToolID.Text = ""
            txtDescription.Text = ""
            txtModel.Text = ""
            txtSerialNumber.Text = ""
            cboBaseLocation.SelectedIndex = -1
            txtBin.Text = ""
            cboCategory.SelectedIndex = -1
            txtMfgName.Text = ""
            txtMfgPart.Text = ""
            txtCatID.Text = ""
            dtpInServiceDate.Value = Today
            dtpOutServiceDate.Value = #1/1/1900#
            cboDisposition.SelectedIndex = -1
            txtTagID.Text = ""
            txtCapacity.Text = ""
            txtUnitCost.Text = ""
            cboStatus.SelectedIndex = -1
            ' Setting this date can fire dtpLastMaintDate_ValueChanged, which may compute a due
            ' date from the old interval. The due date is therefore set after this line, so it
            ' still ends at 1/1/1900.
            dtpLastMaintDate.Value = #1/1/1900#
            txtMaintInterval.Text = ""
            cboIntervalUnit.SelectedIndex = -1
            dtpMaintDueDate.Value = #1/1/1900#
            txtMaintLocation.Text = ""
            txtNotes.Text = ""

            txtToolID.Enabled = True
            txtToolID.Focus()
            ' Leaves the form with no pending action, so a save needs a new lookup or scan first.
            DataBaseAction = ""


        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error ClearScreen:  " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Copies every record field onto the screen. The tag is copied only when it is non-blank, so a
    ''' tag scanned before the lookup survives loading an untagged record. Enum fields are shown by
    ''' name to match the combo items. If this fails part-way, the screen is left partly filled and
    ''' the user is told.
    ''' </summary>
    Private Sub PopulateScreen(pToolRec As TorsaTiaCoreService.ToolRecord)
        Try
            With pToolRec
                txtToolID.Text = .ToolId

                If .TagID.Trim <> "" Then
                    txtTagID.Text = .TagID
                End If

                txtDescription.Text = .Description
                txtModel.Text = .Model
                txtSerialNumber.Text = .SerialNumber
                SetBaseLocation(.BaseLocation)
                txtBin.Text = .Bin
                cboCategory.Text = .Category
                txtMfgName.Text = .MFRName
                txtMfgPart.Text = .MFRPart
                txtCatID.Text = .CatID
                dtpInServiceDate.Value = .InServiceDate
                dtpOutServiceDate.Value = .OutServiceDate
                cboDisposition.Text = .Disposition.ToString
                txtCapacity.Text = .Capacity
                txtUnitCost.Text = .Cost
                cboStatus.Text = .Tool_Status.ToString
                dtpLastMaintDate.Value = .LastMaintDate
                txtMaintInterval.Text = .MaintInterval
                cboIntervalUnit.Text = .MaintIntervalUnit
                dtpMaintDueDate.Value = .MaintDueDate
                txtMaintLocation.Text = .MaintLocation
                txtNotes.Text = .Notes

            End With

        Catch ex As Exception
            MsgBox("Error Populating Screen" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, Me.Text & " - Error")
            AppLogger.LogMsgUncond(LogLevel.Err, "Error PopulateScreen:  " & ex.Message)

        End Try

    End Sub
    Private Sub EnableDisableDedicatedUseDesc()

        'Intentionally Blank

    End Sub
    ''' <summary>
    ''' For each field, the record value is compared with the trimmed screen value; a difference is
    ''' written into the record and RecrdChanged is set. The flag is only ever set to True here, so
    ''' btnSave_Click has to clear it after a save. The new ToolId is also written here, so a
    ''' rename's InsertTool gets the new ID. Cost and interval go through CDec and CInt, and
    ''' ToolRecEditOK is expected to have run first.
    ''' </summary>
    Private Sub UpDateToolRec(ByRef pToolRec As TorsaTiaCoreService.ToolRecord, ByRef pTagAssocRec As TorsaTiaCoreService.TagAssocRecord)
        Try

            With pToolRec
                'handle changes here
                If .TagID <> txtTagID.Text.Trim Then
                    .TagID = txtTagID.Text.Trim
                    RecrdChanged = True
                End If
                If .ToolId <> txtToolID.Text.Trim Then
                    .ToolId = txtToolID.Text.Trim
                    RecrdChanged = True
                End If
                If .Description.Trim <> txtDescription.Text.Trim Then
                    .Description = txtDescription.Text.Trim
                    RecrdChanged = True
                End If
                If .SerialNumber.Trim <> txtSerialNumber.Text.Trim Then
                    .SerialNumber = txtSerialNumber.Text.Trim
                    RecrdChanged = True
                End If
                If .Model.Trim <> txtModel.Text.Trim Then
                    .Model = txtModel.Text.Trim
                    RecrdChanged = True
                End If
                If .Cost <> CDec(txtUnitCost.Text) Then
                    .Cost = CDec(txtUnitCost.Text)
                    RecrdChanged = True
                End If
                If .BaseLocation <> cboBaseLocation.SelectedItem.ToString.Trim Then
                    .BaseLocation = cboBaseLocation.SelectedItem.ToString.Trim
                    RecrdChanged = True
                End If
                If .Bin.Trim <> txtBin.Text.Trim Then
                    .Bin = txtBin.Text.Trim
                    RecrdChanged = True
                End If
                If .Category.Trim <> cboCategory.SelectedItem.ToString.Trim Then
                    .Category = cboCategory.SelectedItem.ToString.Trim
                    RecrdChanged = True
                End If
                If .MFRName.Trim <> txtMfgName.Text.Trim Then
                    .MFRName = txtMfgName.Text.Trim
                    RecrdChanged = True
                End If

                If .MFRPart.Trim <> txtMfgPart.Text.Trim Then
                    .MFRPart = txtMfgPart.Text.Trim
                    RecrdChanged = True
                End If
                If .CatID.Trim <> txtCatID.Text.Trim Then
                    .CatID = txtCatID.Text.Trim
                    RecrdChanged = True
                End If
                If .InServiceDate <> dtpInServiceDate.Value Then
                    .InServiceDate = dtpInServiceDate.Value
                    RecrdChanged = True
                End If
                If .OutServiceDate <> dtpOutServiceDate.Value Then
                    .OutServiceDate = dtpOutServiceDate.Value
                    RecrdChanged = True
                End If
                ' Parses the combo text by member name, the same names Load put in the combo.
                If .Disposition <> [Enum].Parse(GetType(ToolDispositionEnum), cboDisposition.Text) Then
                    .Disposition = [Enum].Parse(GetType(ToolDispositionEnum), cboDisposition.Text)
                    RecrdChanged = True
                End If
                If .Capacity.Trim <> txtCapacity.Text.Trim Then
                    .Capacity = txtCapacity.Text.Trim
                    RecrdChanged = True
                End If

                If .LastMaintDate <> dtpLastMaintDate.Value Then
                    .LastMaintDate = dtpLastMaintDate.Value
                    RecrdChanged = True
                End If
                ' With an interval of "30", CInt gives 30, and the record is marked changed only
                ' if it held a different number.
                If .MaintInterval <> CInt(txtMaintInterval.Text) Then
                    .MaintInterval = CInt(txtMaintInterval.Text)
                    RecrdChanged = True
                End If
                If .MaintIntervalUnit.Trim <> cboIntervalUnit.Text.Trim Then
                    .MaintIntervalUnit = cboIntervalUnit.Text.Trim
                    RecrdChanged = True
                End If
                If .MaintDueDate <> Me.dtpMaintDueDate.Value Then
                    .MaintDueDate = dtpMaintDueDate.Value
                    RecrdChanged = True
                End If
                If .MaintLocation.Trim <> Me.txtMaintLocation.Text.Trim Then
                    .MaintLocation = txtMaintLocation.Text.Trim
                    RecrdChanged = True
                End If

                If .Notes.Trim <> txtNotes.Text.Trim Then
                    .Notes = txtNotes.Text.Trim
                    RecrdChanged = True
                End If

            End With

            ' Runs only when a tag association already exists. It repoints that association at the
            ' current asset ID and marks the record changed if the tag differs.
            If Not TagAssocRec Is Nothing Then
                With pTagAssocRec
                    .AssetId = txtToolID.Text.Trim
                    If .TagId.Trim <> txtTagID.Text.Trim Then
                        RecrdChanged = True
                        .TagId = txtTagID.Text.Trim
                    End If
                    .AssetType = "T"c
                End With
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error UpDateToolRec:  " & ex.Message)


        End Try
    End Sub
    ''' <summary>
    ''' Checks run in a fixed order. The first failure shows a message, moves focus to a control and
    ''' returns. blnRetVal starts as False, so every early Return and any caught exception yield
    ''' False. The result becomes True only after every check passes.
    ''' </summary>
    Private Function ToolRecEditOK() As Boolean

        Dim blnRetVal As Boolean = False

        Try

            If Not mValidator.IsControlValid(txtTagID) Then
                blnRetVal = False
                MsgBox("The Tag ID is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                Return blnRetVal
            End If

            If Not mValidator.IsControlValid(txtToolID) Then
                blnRetVal = False
                MsgBox("The Tool ID is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                txtToolID.Focus()
                txtToolID.SelectAll()
                Return blnRetVal
            End If

            If Not mValidator.IsControlValid(txtSerialNumber) Then
                blnRetVal = False
                MsgBox("The Serial Number is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                txtSerialNumber.Focus()
                txtSerialNumber.SelectAll()
                Return blnRetVal
            End If

            If Not mValidator.IsControlValid(cboDisposition) Then
                blnRetVal = False
                MsgBox("The Disposition is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                txtToolID.Focus()
                txtToolID.SelectAll()
                Return blnRetVal
            End If

            If Not mValidator.IsControlValid(cboBaseLocation) Then
                MsgBox("The Storage Location is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                txtToolID.Focus()
                txtToolID.SelectAll()
                Return blnRetVal
            End If

            If Not mValidator.IsControlValid(cboCategory) Then
                MsgBox("The Category is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                txtToolID.Focus()
                txtToolID.SelectAll()
                Return blnRetVal
            End If

            If Not mValidator.IsControlValid(txtUnitCost) Then
                blnRetVal = False
                MsgBox("The Unit Cost is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                txtUnitCost.Focus()
                txtUnitCost.SelectAll()
                Return blnRetVal
            End If

            If Not mValidator.IsControlValid(txtMaintInterval) Then
                blnRetVal = False
                MsgBox("The Maintenance Interval is not valid!  Please correct", MsgBoxStyle.OkOnly, "Validataion Error ...")
                txtMaintInterval.Focus()
                txtMaintInterval.SelectAll()
                Return blnRetVal
            End If

            ' Only a new record is checked for duplicates. The tag must not already be on a tool,
            ' and a blank tag skips that lookup. The asset ID must not already exist.
            If DataBaseAction = "INSERT" Then
                If txtTagID.Text.Trim <> "" AndAlso Not TorsaTiaCoreService.ToolRecord.LookUpToolByTagID(txtTagID.Text.Trim) Is Nothing Then
                    MsgBox("A Tool already exists with this Tag ID.", MsgBoxStyle.Information, Me.Text & " - Error")
                    Application.DoEvents()
                    Return blnRetVal

                ElseIf TorsaTiaCoreService.ToolRecord.DoesToolExist(txtToolID.Text.Trim) Then
                    MsgBox("A Device already exists with this ToolID", MsgBoxStyle.Critical, Me.Text & " - Error")
                    txtToolID.Focus()
                    Application.DoEvents()
                    Return blnRetVal

                End If
            End If

            If cboBaseLocation.Text.Trim = "" Then
                MsgBox("A Storage Location is required.", MsgBoxStyle.Critical, Me.Text & " - Error")
                cboBaseLocation.Focus()
                Application.DoEvents()
                Return blnRetVal

            End If

            If cboCategory.Text.Trim = "" Then
                MsgBox("A Catagory Type is required.", MsgBoxStyle.Critical, Me.Text & " - Error")
                cboCategory.Focus()
                Application.DoEvents()
                Return blnRetVal

            End If

            If dtpInServiceDate.Value.ToShortDateString < #1/1/1900# Then
                MsgBox("Invalid In Service Date is required.", MsgBoxStyle.Critical, Me.Text & " - Error")
                dtpInServiceDate.Focus()
                Application.DoEvents()
                Return blnRetVal

            End If


            ' 1/1/1900 means no date. An out-of-service date earlier than the in-service date
            ' fails, but the 1900 value itself passes whatever the in-service date is.
            If dtpOutServiceDate.Value < dtpInServiceDate.Value And dtpOutServiceDate.Value.ToShortDateString > #1/1/1900# Then
                MsgBox("The Out of Service Date must be greater than the In Service Date.", MsgBoxStyle.Critical, Me.Text & " - Error")
                dtpOutServiceDate.Focus()
                Application.DoEvents()
                Return blnRetVal
            End If

            ' The same rule applies to maintenance. A due date before the last maintenance date
            ' fails, unless the due date is the 1900 no-date value.
            If dtpMaintDueDate.Value < dtpLastMaintDate.Value And dtpMaintDueDate.Value > #1/1/1900# Then
                MsgBox("Invalid Maintenance Due Date, Please correct.", MsgBoxStyle.Critical, Me.Text & " - Error")
                dtpMaintDueDate.Focus()
                Application.DoEvents()
                Return blnRetVal
            End If


            blnRetVal = True

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error ToolRecEditOK:  " & ex.Message)

        End Try


        Return blnRetVal


    End Function
    ''' <summary>
    ''' Matching is an exact, case-sensitive string compare. If nothing matches, the current
    ''' selection is left as it is. If the list holds duplicates, the last match is selected.
    ''' </summary>
    Private Sub SetBaseLocation(pLocation As String)
        Try

            For Each Item In cboBaseLocation.Items
                If Item.ToString = pLocation Then
                    cboBaseLocation.SelectedItem = Item
                End If
            Next
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error SetBaseLocation:  " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Raised on the reader's thread. BeginInvoke re-posts the same list to the UI thread and
    ''' returns. On that second call InvokeRequired is False, so the tags are handled on the UI
    ''' thread. An empty list is ignored.
    ''' </summary>
    Private Sub HandleRFIDTagRead(TagList As List(Of String)) Handles SysMgr.TagRead
        Try

            If Me.InvokeRequired Then
                BeginInvoke(New SystemManager.TagReadDelegate(AddressOf HandleRFIDTagRead), New Object() {TagList})
                Return
            End If

            If TagList.Count > 0 Then
                HandleTagRead(TagList)
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in HandleRFIDTagRead:  " & ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Each distinct non-blank tag in the list is looked up in turn, and each lookup replaces the
    ''' screen. A tag equal to the previous one ends the whole loop. For example, a list of A then B
    ''' handles both; a list of A then A handles A once. A failure on one tag, such as the sound
    ''' file being missing, is logged, and that tag's lookup is skipped.
    ''' </summary>
    Private Sub HandleTagRead(TagList As List(Of String))
        For Each TagID As String In TagList
            Try
                If TagID <> "" Then

                    If LastTagID = TagID Then Exit Sub 'Just in Case
                    LastTagID = TagID
                    'Play a Sound 
                    Dim player As New NAudio.Wave.WaveOut
                    With player

                        ' The sound file is read from the working directory on every scan. It is
                        ' decoded to PCM and handed to ReleaseOnStop along with the player before
                        ' playback starts.
                        Dim bytes As Byte() = System.IO.File.ReadAllBytes("ItemScanned.wav")
                        Dim ms As New System.IO.MemoryStream(bytes)
                        Dim src As New NAudio.Wave.BlockAlignReductionStream(NAudio.Wave.WaveFormatConversionStream.CreatePcmStream(New NAudio.Wave.WaveFileReader(ms)))
                        .Init(src)
                        ReleaseOnStop(player, src)
                        .Volume = App.Configuration.VolumeSlider
                        .Play()
                    End With

                    lblMessage.Text = "Tag Read"
                    GetToolByTID(TagID)

                    ' Auto-scan stops after a tag is handled, so the record being edited is not
                    ' replaced by later reads. Save, Cancel or Restart turns it back on.
                    SysMgr.Disable_RFIDAutoScan()

                End If
            Catch ex As Exception
                AppLogger.LogMsgUncond(LogLevel.Err, "Error HandleTagRead:  " & ex.Message)

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Re-posted to the UI thread the same way as tag reads. Flashing stops for every state other
    ''' than ReadingTag before the label changes, and restarts after it for ReadingTag, so while
    ''' scanning the flasher timer controls the back color. A state not listed leaves the label as
    ''' it was.
    ''' </summary>
    Private Sub StatusChange(sender As SystemManager, Status As SystemManager.CtrlState) Handles SysMgr.StatusChange
        Try

            If Me.InvokeRequired Then
                BeginInvoke(New SystemManager.StatusChangeDelegate(AddressOf StatusChange), New Object() {sender, Status})
                Return
            End If

            If Not Status = SystemManager.CtrlState.ReadingTag Then
                FlashRFIDScanning(False)
            End If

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

                Case SystemManager.CtrlState.OnLine, SystemManager.CtrlState.Idle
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

            End Select

            If Status = SystemManager.CtrlState.ReadingTag Then
                FlashRFIDScanning(True)
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in StatusChange:  {0}", SystemManager.getFullErrorMessage(ex))

        End Try
    End Sub
    ''' <summary>
    ''' True resets the phase to 0 and ticks every 500 ms. False stops the timer and leaves the
    ''' label on the first color.
    ''' </summary>
    Private Sub FlashRFIDScanning(State As Boolean)
        If State Then
            mScanFlashState = 0
            tmrScanFlasher.Interval = 500
            tmrScanFlasher.Enabled = True
        Else
            tmrScanFlasher.Enabled = False
            tsslReaderStatus.BackColor = mScanFlashColors(0)
        End If

    End Sub
    Private Sub tmrScanFlasher_Tick(sender As Object, e As EventArgs) Handles tmrScanFlasher.Tick
        ' XOR with 1 turns 0 into 1 and 1 into 0, so the color changes on each 500 ms tick.
        mScanFlashState = mScanFlashState Xor 1 'Change State

        tsslReaderStatus.BackColor = mScanFlashColors(mScanFlashState)

    End Sub
    ''' <summary>
    ''' Opens and closes a test connection, and the Using block disposes it. Any failure returns
    ''' False, whether it is a SQL error or another exception such as a badly formed connection
    ''' string.
    ''' </summary>
    Private Function TestSQLConnectionString(ConnString As String) As Boolean
        Try
            Try
                Using cn As New SqlConnection
                    cn.ConnectionString = ConnString
                    cn.Open()
                    cn.Close()
                End Using
                Return True
            Catch ex As SqlClient.SqlException
                Return False
            End Try

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub btnStartReader_Click(sender As Object, e As EventArgs) Handles btnStartReader.Click
        ' LastTagID is cleared so a tag scanned just before can be read again.
        LastTagID = ""
        SysMgr.Enable_RFIDAutoScan()
    End Sub
    ''' <summary>
    ''' After the first 100 ms tick the interval becomes 500 ms. Auto-scan is requested on every
    ''' tick while the reader is connected, until StatusChange reports ReadingTag, which stops the
    ''' timer. While the reader stays unconnected, the timer keeps ticking.
    ''' </summary>
    Private Sub tmrReaderStartup_Tick(sender As Object, e As EventArgs) Handles tmrReaderStartup.Tick
        tmrReaderStartup.Interval = 500
        If ReaderStatus = SystemManager.CtrlState.ReadingTag Then
            tmrReaderStartup.Stop()
            tmrReaderStartup.Enabled = False
        Else
            If SysMgr.isConnected Then

                SysMgr.Enable_RFIDAutoScan()

            End If
            ReaderStartTimeOut = True

        End If
    End Sub

    ''' <summary>
    ''' Nothing is written unless validation passes. There are three write paths: insert a new tool,
    ''' rename an existing one, or update it in place. An error or a declined rename returns early
    ''' and leaves the screen and state as they were, so the user can fix and save again. Only the
    ''' path that reaches the end resets the form for the next item.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Try

            If ToolRecEditOK() Then

                ' A new record is made only for an INSERT. An UPDATE edits the ToolRec that the
                ' lookup loaded.
                If DataBaseAction = "INSERT" AndAlso ToolRec Is Nothing Then
                    ToolRec = New TorsaTiaCoreService.ToolRecord
                End If

                UpDateToolRec(ToolRec, TagAssocRec)

                ' When no field changed, the writes are skipped and the form is still reset below.
                If RecrdChanged Then
                    If DataBaseAction = "INSERT" Then
                        'Add the assetId
                        If Not TorsaTiaCoreService.ToolRecord.InsertTool(ToolRec) Then
                            MsgBox("An Error Occured while Saving the Tool Record", MsgBoxStyle.Critical, Me.Text & " - ERROR")
                            Return
                        End If

                        ' The tag association is written only after the tool insert succeeds. If
                        ' the association insert fails, the tool row stays inserted.
                        If Not ToolRec.TagID.Trim = "" Then
                            'Now add the associated tagID

                            If TagAssocRec Is Nothing Then TagAssocRec = New TorsaTiaCoreService.TagAssocRecord
                            TagAssocRec.AssetId = ToolRec.ToolId
                            TagAssocRec.AssetType = "T"c
                            TagAssocRec.TagId = ToolRec.TagID

                            If TorsaTiaCoreService.TagAssocRecord.InsertTagAssoc(TagAssocRec) Then
                                lblMessage.Text = "Tool & Tag Association Added."
                            Else
                                MsgBox("An Error Occured while Saving the Tag Association Record", MsgBoxStyle.Critical, Me.Text & " - ERROR")
                                Return
                            End If
                        Else

                            lblMessage.Text = "Tool Added."

                        End If

                    ElseIf InitToolID <> txtToolID.Text Then

                        ' txtToolID.Text is the new toolID!
                        Dim existingToolRec As New TorsaTiaCoreService.ToolRecord

                        ' A rename keeps the old record until three checks pass: the new ID is
                        ' unused, the old ID is not checked out, and the user confirms. Only then
                        ' is the new record inserted and the old one deleted, in that order, so a
                        ' failed insert leaves the old record in place.
                        If TorsaTiaCoreService.ToolRecord.LookupToolById(txtToolID.Text, existingToolRec) Then

                            MsgBox("Tool ID cannot be changed to an ID that already exists in the database!")
                            Return

                        ElseIf TorsaTiaCoreService.ActivityRecord.IsToolCheckedOutOfITArea(InitToolID) Then

                            MsgBox("Tool ID cannot be changed for a Tool currently checked out!")
                            Return

                        ElseIf MsgBox("Changing the Tool ID will add a record with the new Tool ID and then delete the old tool record. Proceed?",
                                      MsgBoxStyle.YesNo, "Tool Record Warning") = MsgBoxResult.Yes Then

                            ' Insert new tool record

                            If Not TorsaTiaCoreService.ToolRecord.InsertTool(ToolRec) Then
                                MsgBox("An Error Occured while Saving the Tool Record", MsgBoxStyle.Critical, Me.Text & " - ERROR")
                                Return
                            End If

                            ' Delete old tool record

                            If TorsaTiaCoreService.ToolRecord.DeleteToolByToolID(InitToolID) Then

                                If ToolRec.TagID.Trim <> "" Then

                                    If TagAssocRec Is Nothing Then TagAssocRec = New TorsaTiaCoreService.TagAssocRecord

                                    TagAssocRec.AssetId = ToolRec.ToolId
                                    TagAssocRec.AssetType = "T"c
                                    TagAssocRec.TagId = ToolRec.TagID

                                    If TorsaTiaCoreService.TagAssocRecord.InsertTagAssoc(TagAssocRec) Then
                                        lblMessage.Text = "Tool & Tag Association Added."
                                    Else
                                        MsgBox("An Error Occured while Saving the Tag Association Record", MsgBoxStyle.Critical, Me.Text & " - ERROR")
                                        Return
                                    End If

                                Else

                                    lblMessage.Text = "Tool Added."

                                End If

                            End If

                        Else
                            Return
                        End If
                    Else
                        ' After the tool is updated, a tag association is inserted only when the
                        ' lookup finds none for this tag. If the lookup filled
                        ' existingTagAssociation, that object is what gets inserted. A failed
                        ' association insert only warns: the tool update stands, and the form
                        ' still resets.
                        If TorsaTiaCoreService.ToolRecord.UpdateTool(ToolRec) Then
                            'Are there any changes to the asset tag? 
                            If Not ToolRec.TagID.Trim = "" Then

                                Dim existingTagAssociation As New TorsaTiaCoreService.TagAssocRecord

                                If Not CoreService.LookupTagAssocByTagId(ToolRec.TagID, existingTagAssociation) Then

                                    Dim TagAssoc As New TorsaTiaCoreService.TagAssociationDBCmd

                                    If Not existingTagAssociation Is Nothing Then
                                        TagAssocRec = existingTagAssociation
                                    End If

                                    If TagAssocRec Is Nothing Then
                                        TagAssocRec = New TorsaTiaCoreService.TagAssocRecord
                                        TagAssocRec.AssetId = ToolRec.ToolId
                                        TagAssocRec.AssetType = "T"c
                                        TagAssocRec.TagId = ToolRec.TagID
                                    End If

                                    ' The command object is given the service's connection string
                                    ' before Insert runs.
                                    TagAssoc.DBConnString = CoreService.DBConnectionString

                                    If TagAssoc.Insert(TagAssocRec) Then
                                        lblMessage.Text = "Tool & Tag Association Updated"
                                    Else
                                        MsgBox("The Tool was updated, but the Tag Association Failed", MsgBoxStyle.Critical, Me.Text & " - Error")

                                    End If

                                Else
                                    'TagID is assigned to an asset
                                    lblMessage.Text = "Tool Record Updated."

                                End If

                            Else
                                'The asset no longer is associated with a tag
                                lblMessage.Text = "Tool Record Updated."

                            End If

                        Else
                            MsgBox("An Error Occured while Saving the Tool Record", MsgBoxStyle.Critical, Me.Text & " - ERROR")
                            Return
                        End If
                    End If
                End If

                ' RecrdChanged must be cleared here because UpDateToolRec only ever sets it. The
                ' remembered tags and record are cleared so the next scan starts fresh, and then
                ' scanning resumes.
                DataBaseAction = ""
                RecrdChanged = False

                ClearScreen()
                LastTagID = "" 'Reset to know a new tag is being scanned.
                SavedTagID = ""
                ToolRec = Nothing
                SysMgr.Enable_RFIDAutoScan()

            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in {0}.btnSave_Click:  {1}", Me.Text, ex.ToString)
        End Try

    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click

        ' Closing runs FormClosing, which stops and releases the reader.
        Me.Close()
    End Sub

    Private Sub chkDedicatedUse_CheckedChanged(sender As Object, e As EventArgs)
        EnableDisableDedicatedUseDesc()
    End Sub

    ''' <summary>
    ''' Clears the screen and remembered tags and resumes scanning, but leaves ToolRec as it is.
    ''' btnCancelTrans_Click also clears ToolRec.
    ''' </summary>
    Private Sub ReStartReaderToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReStartReaderToolStripMenuItem.Click
        LastTagID = ""
        SavedTagID = ""
        ClearScreen()
        SysMgr.Enable_RFIDAutoScan()

    End Sub

    ''' <summary>
    ''' Drops the current record and any remembered tags, clears the screen and resumes scanning for
    ''' a new item.
    ''' </summary>
    Private Sub btnCancelTrans_Click(sender As Object, e As EventArgs) Handles btnCancelTrans.Click
        LastTagID = ""
        SavedTagID = ""
        If Not ToolRec Is Nothing Then
            ToolRec = Nothing
        End If
        ClearScreen()
        SysMgr.Enable_RFIDAutoScan()

    End Sub

    ''' <summary>
    ''' Loads the typed ID and then stops auto-scan, so a tag read does not replace the record now
    ''' on screen. A blank ID only shows a message.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Try

            If txtToolID.Text.Trim <> "" Then

                GetToolByToolID(txtToolID.Text)
                SysMgr.Disable_RFIDAutoScan()

            Else
                MsgBox("Please enter a Device ID to Search by.", MsgBoxStyle.OkOnly, "Edit Cyber Device Error")

            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in frmEditCyberDev.btnSearch:  " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Fires when the user changes the date and also when ClearScreen or PopulateScreen set it. The
    ''' due date is recomputed only when the interval text is numeric. CInt rounds the interval, for
    ''' example 2.5 to 2 and 3.5 to 4, and the unit is upper-cased before SetMaintDueDate gets it.
    ''' </summary>
    Private Sub dtpLastMaintDate_ValueChanged(sender As Object, e As EventArgs) Handles dtpLastMaintDate.ValueChanged
        Try

            If Not cboIntervalUnit.Text Is Nothing AndAlso Not txtMaintInterval.Text Is Nothing AndAlso IsNumeric(txtMaintInterval.Text) Then
                Dim MaintInt As Double = CDbl(txtMaintInterval.Text)
                dtpMaintDueDate.Value = SetMaintDueDate(dtpLastMaintDate.Value, CInt(MaintInt), cboIntervalUnit.Text.ToUpper)
            End If

            Application.DoEvents()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in {0}.dtpLastMaintDate_ValueChanged:  {1}", Me.Text, ex.ToString)
        End Try
    End Sub

    Private Sub txtToolID_KeyUp(sender As Object, e As KeyEventArgs) Handles txtToolID.KeyUp
        Try

            ' Enter in the ID box runs the same lookup as the Search button.
            If e.KeyCode = Keys.Enter Then
                btnSearch_Click(Nothing, Nothing)
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in {0}.txtToolID_KeyUp:  {1}", Me.Text, ex.ToString)
        End Try
    End Sub
End Class
