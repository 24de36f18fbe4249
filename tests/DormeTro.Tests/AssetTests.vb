Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports DormeTro

''' <summary>
''' Asset administration as a user runs it from the started main window: Menu ▸ Actions ▸
''' Tag Initialization (frmEditAsset), Send to/Retrn frm Maint. (frmWaitForBadgeTag, then
''' frmMarkItemAs) and Inventory (frmInventory). Tags are presented through the LLRP reader stand-in's
''' field file. A timer runs each dialog's script once the dialog has loaded, and records and answers
''' the message boxes on the way. The station stands in this run's own zone; IDs carry a run key.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class AssetTests

    ''' <summary>
    ''' The process ID modulo 65536 as four hex digits (PID 70000 gives "1170"), so this run's
    ''' tools, zone and device type carry a key no other process running at the same time shares.
    ''' </summary>
    Private Shared ReadOnly Key As String = (Process.GetCurrentProcess().Id Mod 65536).ToString("X4")
    ''' <summary>
    ''' The zone and device type exist only for this run; DeleteData removes them by exact name.
    ''' </summary>
    Private Shared ReadOnly Zone As String = "ASTZ" & Key, DevType As String = "ASTT" & Key
    Private Reader As Process
    Private Field As String
    Private Main As frmMain
    ''' <summary>
    ''' WithEvents lets Pump_Tick handle the timer, which keeps running while dialogs sit in
    ''' ShowDialog.
    ''' </summary>
    Private WithEvents Pump As System.Windows.Forms.Timer
    ''' <summary>
    ''' Records, in order, every message-box text, timeout and script exception; tests assert on its
    ''' exact contents.
    ''' </summary>
    Private ReadOnly Seen As New List(Of String)
    ''' <summary>
    ''' Dialog scripts keyed by form type, so a later OnDialog for the same type replaces the
    ''' earlier one; SetUp clears them.
    ''' </summary>
    Private ReadOnly Scripts As New Dictionary(Of Type, Action(Of Form))
    ''' <summary>
    ''' When each scripted dialog's script was queued; it stops a script running twice and drives
    ''' the 60-second timeout.
    ''' </summary>
    Private ReadOnly Started As New Dictionary(Of Form, Date)
    Private Answer As Func(Of String, DialogResult)

    ''' <summary>Tool n of this run: 1 is registered through Tag Initialization, 2 and 3 are checked in, 4 is checked out.</summary>
    Private Shared Function Id(n As Integer) As String
        ' Example: key "1170" and n = 3 give "AST1170-3", which DeleteData's "AST1170-%" pattern
        ' matches.
        Return "AST" & Key & "-" & n
    End Function

    ''' <summary>The TID of tool n (9: a tag bound to nothing).</summary>
    Private Shared Function Tid(n As Integer) As String
        ' The key and two hex digits of n end the fixed prefix, so 9 gives "09" and 10 gives "0A";
        ' each tool therefore has its own tag per run.
        Return "E2801170200000" & Key & "0000" & n.ToString("X2")
    End Function

    <OneTimeSetUp>
    Public Sub StartStation()
        ' Both globals are cleared before the main window starts, so startup sets them up again
        ' from nothing.
        Globals.CoreService = Nothing
        Globals.CurrentUsers = Nothing
        ' Clears rows an earlier run with the same key may have left, so the inserts below don't
        ' meet existing IDs.
        DeleteData()
        ' Zone and device type are active so the dialogs' BaseLocation and Category lists can
        ' offer them.
        Exec("INSERT INTO Zones (Zone, Active) VALUES (@p0, 1); INSERT INTO DeviceTypes (DeviceType, Active) VALUES (@p1, 1)", Zone, DevType)
        ' Tools 2 and 3 are checked in and tool 4 is checked out, all in this zone; the inventory
        ' test expects two items and finds tool 4 as an exception.
        Tool(2, "Caliper", "I")
        Tool(3, "Crimper", "I")
        Tool(4, "Multimeter", "O")
        ' The open check-out record for tool 4, two hours old; the inventory test asserts it ends
        ' up as the single check-in row.
        Exec("INSERT INTO ActivityLog (ActionCode, CartID, Zone, FirstName, LastName, PCWO, TimeStamp, ToolID, TagID, Remarks, Disposition, CheckOutScanPerformed, CheckInScanPerformed, Quantity, DateIN, DateOut, EmployeeIDOut, EmployeeIDIn, CheckOutScanPassed, CheckInScanPassed) " &
             "VALUES ('O', 'Station 1', @p0, 'Ann', 'Smith', '-1', @p1, @p2, @p3, '', 1, 0, 0, 1, '1900-01-01', @p1, '0', '', 0, 0)", Zone, Now.AddHours(-2), Id(4), Tid(4))
        Field = Path.GetTempFileName()
        Reader = StartTests.StartLLRPReader(Field, App.Configuration)
        ' The 50 ms pump starts before Show, so any modal window raised during startup is already
        ' answered.
        Pump = New System.Windows.Forms.Timer With {.Interval = 50}
        Pump.Start()
        Main = Global.DormeTro.My.MyProject.Forms.frmMain
        Main.Show()
        ' Startup is complete only when the main reader scans and the splash worker has finished;
        ' up to 60 s is allowed.
        WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))" AndAlso Not Main.bwSplashy.IsBusy, 60)
        ' Set only once startup has finished, so the window's own loading doesn't override it.
        Globals.CurrentZone = Zone
    End Sub

    <OneTimeTearDown>
    Public Sub StopStation()
        Main?.Close()
        ' A condition that never holds makes WaitFor spend its full 3 s, giving the closing window
        ' and its reader time to shut down.
        WaitFor(Function() False, 3)
        Pump?.Dispose()
        If Reader IsNot Nothing AndAlso Not Reader.HasExited Then Reader.Kill()
        If Field IsNot Nothing Then File.Delete(Field)
        DeleteData()
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    <SetUp>
    Public Sub Clear()
        Seen.Clear()
        Scripts.Clear()
        ' By default every message box is answered Yes; a test can change this before opening its
        ' dialog.
        Answer = Function(text) DialogResult.Yes
    End Sub

    <TearDown>
    Public Sub DeleteTool1()
        ' Only tool 1 is removed after each test, since every test that touches it registers it
        ' fresh; tools 2 to 4 last for the whole fixture.
        Exec("DELETE FROM TagAssoc WHERE AssetId = @p0; DELETE FROM ToolStatus WHERE ToolID = @p0; DELETE FROM Tools WHERE ToolID = @p0", Id(1))
    End Sub

    Private Shared Sub DeleteData()
        ' Detail rows go first because they are found through the master rows of this zone.
        Exec("DELETE FROM InventoryDetail WHERE InventoryID IN (SELECT InventoryID FROM InventoryMaster WHERE Location = @p0); DELETE FROM InventoryMaster WHERE Location = @p0", Zone)
        Exec("DELETE FROM ActivityLog WHERE ToolID LIKE @p0; DELETE FROM TagAssoc WHERE AssetId LIKE @p0; DELETE FROM ToolStatus WHERE ToolID LIKE @p0; DELETE FROM Tools WHERE ToolID LIKE @p0", "AST" & Key & "-%")
        Exec("DELETE FROM Zones WHERE Zone = @p0; DELETE FROM DeviceTypes WHERE DeviceType = @p1", Zone, DevType)
    End Sub

    Private Shared Sub Tool(n As Integer, description As String, status As String)
        ' Every tool has cost 10, an in-service date a year back that is also its last maintenance
        ' date, a due date five months ahead, a 6-month interval and disposition 4.
        Exec("INSERT INTO Tools (ToolID, Description, SerialNumber, Category, BaseLocation, Cost, InServiceDate, OutServiceDate, RecordLastUpdated, DedicatedUse, ToolRemoved, VScanOnChkOut, VScanOnChkIn, Consumable, " &
             "LastMaintDate, MaintDueDate, MaintInterval, MaintIntervalUnit, Disposition) VALUES (@p0, @p1, @p2, @p3, @p4, 10, @p5, '1900-01-01', @p5, 0, 0, 0, 0, 0, @p5, @p6, 6, 'Months', 4)",
             Id(n), description, "SN-" & n, DevType, Zone, Today.AddYears(-1), Today.AddMonths(5))
        Exec("INSERT INTO ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder, ExpectedReturnDate) VALUES (@p0, @p1, '', @p2, @p3, '', 0, '', '1900-01-01')",
             Id(n), Now.AddHours(-2), status, Zone)
        Exec("INSERT INTO TagAssoc (TagId, AssetType, AssetId) VALUES (@p0, 'T', @p1)", Tid(n), Id(n))
    End Sub

    ''' <summary>Puts these tags (none: an empty field) in front of the reader.</summary>
    Private Sub Present(ParamArray tids() As String)
        ' One TID per line; called with no arguments it writes only a newline, which empties the
        ' field.
        File.WriteAllText(Field, String.Join(vbLf, tids) & vbLf)
    End Sub

    ''' <summary>The user's pause after a dialog: the reader's answers to the last commands arrive.</summary>
    Private Shared Sub Settle()
        WaitFor(Function() False, 2)
    End Sub

    ''' <summary>Runs `script` on the dialog of type T when it comes up.</summary>
    Private Sub OnDialog(Of T As Form)(script As Action(Of T))
        ' The typed script is wrapped as an Action(Of Form) so Pump_Tick can look it up by the
        ' dialog's runtime type.
        Scripts(GetType(T)) = Sub(f) script(DirectCast(f, T))
    End Sub

    ' A loaded scripted dialog gets its script (run after this tick; an exception in it is recorded);
    ' any other modal window is a message box: its text is recorded and it is answered by Answer.
    ' A dialog open 60 s is closed.
    Private Sub Pump_Tick(sender As Object, e As EventArgs) Handles Pump.Tick
        ' Only modal forms are handled; modeless windows such as the main form are never answered.
        For Each w In OpenForms().Where(Function(f) f.Modal)
            If Started.ContainsKey(w) Then
                If Now > Started(w).AddSeconds(60) Then
                    Seen.Add("timeout: " & w.Text)
                    ' Almost MaxValue stops the same dialog timing out on every tick, and leaves a
                    ' day of room so AddSeconds(60) on later ticks can't overflow.
                    Started(w) = Date.MaxValue.AddDays(-1)
                    Dim dialog = w ' closed, or hidden if it refuses (hiding ends ShowDialog too)
                    w.BeginInvoke(Sub()
                                      dialog.Close()
                                      dialog.Hide()
                                  End Sub)
                End If
            ElseIf Scripts.ContainsKey(w.GetType()) Then
                ' Not while the dialog's Load pumps messages (DoEvents): the script starts after it.
                If New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnLoad") Then Continue For
                ' Recorded before the script is queued so later ticks take the first branch
                ' instead of starting the script again.
                Started(w) = Now
                Dim script = Scripts(w.GetType()), dialog = w
                w.BeginInvoke(Sub()
                                  Try
                                      script(dialog)
                                  Catch ex As Exception
                                      Seen.Add("script: " & ex.Message)
                                  End Try
                              End Sub)
            ElseIf TypeOf w IsNot frmReadBadge Then
                ' A message form's text is read from its msgbox_text field when it has one,
                ' otherwise from its caption.
                Dim field = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim text = If(field IsNot Nothing, CStr(field.GetValue(w)), w.Text)
                Seen.Add(text)
                ' Setting DialogResult on a modal form closes it with that answer.
                w.DialogResult = Answer(text)
            End If
        Next
        ' ToList takes a copy so entries can be removed while looping; forms no longer visible
        ' stop being tracked.
        For Each f In Started.Keys.Where(Function(k) Not k.Visible).ToList()
            Started.Remove(f)
        Next
    End Sub

    ''' <summary>Menu ▸ Tag Initialization: `act` runs in frmEditAsset once its reader scans; then "Done".</summary>
    Private Sub EditAsset(act As Action(Of frmEditAsset))
        OnDialog(Of frmEditAsset)(
            Sub(f)
                ' The dialog's own reader must be scanning before tags are presented, or the
                ' script's first read could be missed.
                WaitFor(Function() f.tsslReaderStatus.Text = "(( Scanning ))")
                act(f)
                Present()
                f.btnCancel.PerformClick()
            End Sub)
        ' PerformClick returns only when the modal dialog closes; meanwhile Pump keeps ticking and
        ' runs the script inside it.
        Main.TagInitializationToolStripMenuItem.PerformClick()
        Settle()
    End Sub

    ''' <summary>Presents a tag to frmEditAsset until `loaded` holds and its reader has stopped after the read.</summary>
    Private Sub Scan(f As frmEditAsset, tid As String, loaded As Func(Of Boolean))
        Present(tid)
        ' Waiting for "On-Line" as well as `loaded` makes sure the dialog's reader has stopped
        ' after the read, so the next step doesn't race a scan.
        WaitFor(Function() loaded() AndAlso f.tsslReaderStatus.Text = "On-Line")
    End Sub

    <Test>
    Public Sub TagInitialization_RegistersTheScannedTagsAsset_AndSavesAnEdit()
        Dim shown As New List(Of String)
        EditAsset(Sub(f)
                      Scan(f, Tid(1), Function() f.txtTagID.Text = Tid(1))
                      f.txtToolID.Text = Id(1)
                      f.txtDescription.Text = "Torque wrench"
                      f.txtSerialNumber.Text = "SN-1"
                      f.cboDisposition.SelectedItem = "InService"
                      f.cboBaseLocation.SelectedItem = Zone
                      f.cboCategory.SelectedItem = DevType
                      f.txtUnitCost.Text = "125.5"
                      f.txtMaintInterval.Text = "6"
                      f.cboIntervalUnit.SelectedItem = "Months"
                      f.dtpLastMaintDate.Value = Today.AddDays(-1)
                      f.btnSave.PerformClick()
                      shown.Add(f.lblMessage.Text)
                      ' Scanning is back on and the tag is still in the field: the asset comes back.
                      Scan(f, Tid(1), Function() f.txtToolID.Text = Id(1))
                      shown.Add(f.txtDescription.Text)
                      ' The field is emptied so the tag isn't read again while the notes are
                      ' edited.
                      Present()
                      f.txtNotes.Text = "Recalibrated"
                      f.btnSave.PerformClick()
                      shown.Add(f.lblMessage.Text)
                  End Sub)

        CollectionAssert.IsEmpty(Seen)
        CollectionAssert.AreEqual({"Tool & Tag Association Added.", "Torque wrench", "Tool Record Updated."}, shown)
        ' Disposition 4 comes from "InService"; the cost reads 125.50; the due date is last
        ' maintenance plus the 6-month interval.
        CollectionAssert.AreEqual({String.Join("|", "Torque wrench", "SN-1", 4, Zone, DevType, "125.50", Today.AddDays(-1).ToString("yyyy-MM-dd"), Today.AddDays(-1).AddMonths(6).ToString("yyyy-MM-dd"), "Recalibrated")},
                                  Rows("SELECT Description, SerialNumber, Disposition, BaseLocation, Category, Cost, LastMaintDate, MaintDueDate, Notes FROM Tools WHERE ToolID = @p0", Id(1)))
        CollectionAssert.AreEqual({"I"}, Rows("SELECT CurrentStatus FROM ToolStatus WHERE ToolID = @p0", Id(1)))
        CollectionAssert.AreEqual({"T|" & Id(1)}, Rows("SELECT AssetType, AssetId FROM TagAssoc WHERE TagId = @p0", Tid(1)))
        Assert.IsTrue(WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))"), "the main window's reader is back")
    End Sub

    <Test>
    Public Sub TagInitialization_SaveRefusesEachInvalidField_ATakenToolID_AndARenameOntoAnother()
        EditAsset(Sub(f)
                      Dim save = Sub(change As Action)
                                     change()
                                     f.btnSave.PerformClick()
                                 End Sub
                      ' DoEvents stands in for "change nothing", so the first save meets the empty
                      ' tag.
                      save(AddressOf Application.DoEvents)
                      Scan(f, Tid(1), Function() f.txtTagID.Text = Tid(1))
                      save(AddressOf Application.DoEvents)
                      ' Id(2) is already taken; that only fails once serial, disposition and
                      ' category are valid, the sixth message.
                      save(Sub() f.txtToolID.Text = Id(2))
                      save(Sub() f.txtSerialNumber.Text = "SN-1")
                      save(Sub() f.cboDisposition.SelectedItem = "InService")
                      save(Sub() f.cboCategory.SelectedItem = DevType)
                      save(Sub() f.txtUnitCost.Text = "cheap")
                      save(Sub()
                               f.txtUnitCost.Text = "5"
                               f.txtMaintInterval.Text = "400"
                           End Sub)
                      ' Switching to the free Id(1) clears the duplicate error, and the In Service
                      ' date now falls after the Out of Service date.
                      save(Sub()
                               f.txtMaintInterval.Text = "6"
                               f.txtToolID.Text = Id(1)
                               f.dtpInServiceDate.Value = Today
                               f.dtpOutServiceDate.Value = Today.AddDays(-5)
                           End Sub)
                      save(Sub()
                               f.dtpOutServiceDate.Value = #1/1/1900#
                               f.dtpLastMaintDate.Value = Today
                               f.dtpMaintDueDate.Value = Today.AddDays(-1)
                           End Sub)
                      ' A loaded asset renamed onto another's ID.
                      f.btnCancelTrans.PerformClick()
                      ' A loaded tool 2 renamed to tool 3's existing ID gives the final message.
                      Scan(f, Tid(2), Function() f.txtToolID.Text = Id(2))
                      save(Sub() f.txtToolID.Text = Id(3))
                  End Sub)

        CollectionAssert.AreEqual({"The Tag ID is not valid!  Please correct", "The Tool ID is not valid!  Please correct",
                                   "The Serial Number is not valid!  Please correct", "The Disposition is not valid!  Please correct",
                                   "The Category is not valid!  Please correct", "A Device already exists with this ToolID",
                                   "The Unit Cost is not valid!  Please correct", "The Maintenance Interval is not valid!  Please correct",
                                   "The Out of Service Date must be greater than the In Service Date.", "Invalid Maintenance Due Date, Please correct.",
                                   "Tool ID cannot be changed to an ID that already exists in the database!"}, Seen)
        ' None of the refused saves wrote tool 1 or linked its tag.
        CollectionAssert.IsEmpty(Rows("SELECT ToolID FROM Tools WHERE ToolID = @p0 UNION SELECT AssetId FROM TagAssoc WHERE TagId = @p1", Id(1), Tid(1)))
        ' Tools 2 and 3 keep their original descriptions.
        CollectionAssert.AreEqual({"Caliper", "Crimper"}, Rows("SELECT Description FROM Tools WHERE ToolID IN (@p0, @p1) ORDER BY ToolID", Id(2), Id(3)))
    End Sub

    <Test>
    Public Sub TagInitialization_RenamingAToolWithTwoTags_KeepsTheTool()
        ' Tool 5 gets a second tag, Tid(6), alongside Tid(5) from Tool().
        Tool(5, "Gauge", "I")
        Exec("INSERT INTO TagAssoc (TagId, AssetType, AssetId) VALUES (@p0, 'T', @p1)", Tid(6), Id(5))
        EditAsset(Sub(f)
                      Scan(f, Tid(5), Function() f.txtToolID.Text = Id(5))
                      Present()
                      f.txtToolID.Text = Id(1)
                      f.btnSave.PerformClick()
                  End Sub)

        ' Exactly one row across both IDs shows the tool was renamed, not copied or deleted.
        CollectionAssert.AreEqual({"Gauge"}, Rows("SELECT Description FROM Tools WHERE ToolID IN (@p0, @p1)", Id(5), Id(1)))
        CollectionAssert.AreEqual({"T|" & Id(1)}, Rows("SELECT AssetType, AssetId FROM TagAssoc WHERE TagId = @p0", Tid(5)))
    End Sub

    ''' <summary>
    ''' Menu ▸ Send to/Retrn frm Maint.: `wait` runs in the wait dialog (default: the tag is presented),
    ''' then `act` in frmMarkItemAs (the field empty again), and "Done" closes it.
    ''' </summary>
    Private Sub MarkItemAs(tid As String, act As Action(Of frmMarkItemAs), Optional wait As Action(Of frmWaitForBadgeTag) = Nothing)
        ' Without a `wait` script, the wait dialog only presents the tag; frmMarkItemAs then opens
        ' for whatever was read.
        OnDialog(Of frmWaitForBadgeTag)(If(wait, Sub(w) Present(tid)))
        OnDialog(Of frmMarkItemAs)(
            Sub(m)
                Present()
                act(m)
                m.btnDone.PerformClick()
            End Sub)
        Main.SendToRetrnFrmMaintenanceToolStripMenuItem.PerformClick()
        Settle()
    End Sub

    ''' <summary>Selects tool n's row of frmMarkItemAs as a click does.</summary>
    Private Shared Sub SelectTool(m As frmMarkItemAs, n As Integer)
        ' Column 2 holds the tool ID; Single throws unless exactly one row matches.
        Dim lvi = m.lvAssets.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(2).Text = Id(n))
        lvi.Focused = True
        lvi.Selected = True
    End Sub

    <Test>
    Public Sub SendToRepair_ThenReturn_ChangesTheStatus_AndLogsBothMoves()
        Dim shown As New List(Of String)
        MarkItemAs(Tid(2), Sub(m)
                               ' The scanned tool 2 must already be selected when the dialog
                               ' opens.
                               shown.Add(String.Join("|", m.lvAssets.SelectedItems.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text)))
                               m.rbOutForMaint.Checked = True
                               m.btnSave.PerformClick()
                               ' Tool 2 is selected again before the second save; the recorded
                               ' "True" shows the out-for-maintenance choice is still checked at
                               ' that point.
                               SelectTool(m, 2)
                               shown.Add(m.rbOutForMaint.Checked.ToString())
                               m.rbInService.Checked = True
                               m.btnSave.PerformClick()
                           End Sub)

        CollectionAssert.AreEqual({Id(2), "True"}, shown)
        CollectionAssert.AreEqual({"This will change the Selected item to a status of OutForRepairMaintenance.  Do you want to continue?",
                                   "This will change the Selected item to a status of InService.  Do you want to continue?"}, Seen)
        ' After going out and coming back, the disposition is 4 again, as Tool() set it.
        CollectionAssert.AreEqual({"4"}, Rows("SELECT Disposition FROM Tools WHERE ToolID = @p0", Id(2)))
        ' Sorted by action code, the return (R) comes before the send (S); "0" sits in the out
        ' column for the send and the in column for the return.
        CollectionAssert.AreEqual({String.Join("|", "R", "Tool Return from Repair / Maintenance", "", "0", Zone, Tid(2)),
                                   String.Join("|", "S", "Tool Sent Out For Repair / Maintenance", "0", "", Zone, Tid(2))},
                                  Rows("SELECT ActionCode, Remarks, EmployeeIDOut, EmployeeIDIn, Zone, TagID FROM ActivityLog WHERE ToolID = @p0 ORDER BY ActionCode", Id(2)))
    End Sub

    <Test>
    Public Sub SetInspectionDates_StoresTheDateAndTheDueDateFromTheToolsInterval()
        MarkItemAs(Tid(2), Sub(m)
                               m.dtpInspectionDate.Value = Today.AddDays(-3)
                               m.btnSaveInspectionDate.PerformClick()
                           End Sub)

        CollectionAssert.AreEqual({"This will set the Inspection/Maintenance Dates for the Selected Item.  Are you sure you want to continue?"}, Seen)
        ' The due date is the inspection date plus the 6-month interval Tool() gave tool 2.
        CollectionAssert.AreEqual({Today.AddDays(-3).ToString("yyyy-MM-dd") & "|" & Today.AddDays(-3).AddMonths(6).ToString("yyyy-MM-dd")},
                                  Rows("SELECT LastMaintDate, MaintDueDate FROM Tools WHERE ToolID = @p0", Id(2)))
    End Sub

    <Test>
    Public Sub SetExpectedReturnDate_StoresItInTheToolsStatus()
        MarkItemAs(Tid(2), Sub(m)
                               m.dtpReturnDate.Value = Today.AddDays(9)
                               m.btnSaveReturnDate.PerformClick()
                           End Sub)

        CollectionAssert.AreEqual({"This will set the Expected Return Date for the Selected Item.  Are you sure you want to continue?"}, Seen)
        CollectionAssert.AreEqual({Today.AddDays(9).ToString("yyyy-MM-dd")}, Rows("SELECT ExpectedReturnDate FROM ToolStatus WHERE ToolID = @p0", Id(2)))
    End Sub

    <Test>
    Public Sub MarkItemAs_AfterTagInitialization_SharesTheMainWindowsNewReader()
        MarkItemAs(Tid(2), Sub(m) Application.DoEvents())
        EditAsset(Sub(f) Application.DoEvents())
        Assert.IsTrue(WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))"), "the main window's reader is back")
        Dim used As SystemManager = Nothing
        MarkItemAs(Tid(2), Sub(m) used = m.SysMgr)

        CollectionAssert.IsEmpty(Seen)
        ' The main window's SysMgr is non-public, so it is read through reflection.
        Assert.AreSame(GetType(frmMain).GetProperty("SysMgr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Main), used)
    End Sub

    <Test>
    Public Sub MarkItemAs_UnknownTag_ThenCancel_OpensWithNothingSelected_AndEachSaveSaysSo()
        Dim status As String = ""
        MarkItemAs(Tid(9), Sub(m)
                               m.lvAssets.SelectedItems.Clear()
                               m.btnSave.PerformClick()
                               m.btnSaveInspectionDate.PerformClick()
                               m.btnSaveReturnDate.PerformClick()
                           End Sub,
                   Sub(w)
                       Present(Tid(9))
                       ' The unknown tag shows on the main window's status bar, not in the wait
                       ' dialog.
                       WaitFor(Function() Main.tsslMessage.Text = "Unknown Item - Tag Not Associated")
                       status = Main.tsslMessage.Text
                       w.btnCancel.PerformClick()
                   End Sub)

        Assert.AreEqual("Unknown Item - Tag Not Associated", status)
        ' The status and inspection saves share one message; the return-date save has its own.
        CollectionAssert.AreEqual({"There is nothing selected.  Select an item or items from the list to continue",
                                   "There is nothing selected.  Select an item or items from the list to continue",
                                   "There is nothing selected in the list.  Select an item or items before trying to save"}, Seen)
    End Sub

    ''' <summary>Menu ▸ Inventory: `act` runs in frmInventory once its reader scans.</summary>
    Private Sub Inventory(act As Action(Of frmInventory))
        OnDialog(Of frmInventory)(
            Sub(f)
                ' The inventory starts only once the dialog's reader scans, so the tags presented
                ' by `act` are all counted.
                WaitFor(Function() f.tsslReaderStatus.Text = "(( Scanning ))")
                act(f)
                Present()
            End Sub)
        Main.InventoryToolStripMenuItem.PerformClick()
        Settle()
    End Sub

    <Test>
    Public Sub Inventory_RecordsTheMissingItem_AndChecksInTheOneFoundWhileOut()
        Dim counts As String = ""
        Inventory(Sub(f)
                      Present(Tid(2), Tid(4))
                      WaitFor(Function() f.lblItemsFound.Text = "1" AndAlso f.lvInventoryException.Items.Count = 1)
                      counts = f.lblExpecting.Text & "|" & f.lblItemsFound.Text & "|" & f.lvInventoryException.Items(0).Text
                      f.btnDone.PerformClick()
                  End Sub)

        ' Expecting 2 (tools 2 and 3 are checked in here), found 1, exception Id(4).
        Assert.AreEqual("2|1|" & Id(4), counts)
        CollectionAssert.AreEqual({"2 Item(s) were expected, but 1 were found.  Do you still want to stop the inventory?",
                                   "There were 1 inventory item(s) found that were supposed to be checked out.  Do you want to mark them as being checked in?"}, Seen)
        Dim master = Rows("SELECT InventoryID, InventoriedBy FROM InventoryMaster WHERE Location = @p0", Zone)
        Assert.AreEqual(1, master.Count)
        Dim inventoryId = master(0).Split("|"c)(0)
        ' The master row is the only one for this zone and is credited to "0".
        Assert.AreEqual(inventoryId & "|0", master(0))
        ' Detail rows list only the missing tool, tool 3.
        CollectionAssert.AreEqual({Id(3) & "|" & Tid(3)}, Rows("SELECT ItemID, TagID FROM InventoryDetail WHERE InventoryID = @p0", inventoryId))
        CollectionAssert.AreEqual({"I"}, Rows("SELECT CurrentStatus FROM ToolStatus WHERE ToolID = @p0", Id(4)))
        ' The one ActivityLog row for tool 4 is the setup's check-out record, which now reads as
        ' the inventory check-in.
        CollectionAssert.AreEqual({"I|0|Checked In as a Result of Inventory " & inventoryId & "|0"},
                                  Rows("SELECT ActionCode, Disposition, Remarks, EmployeeIDIn FROM ActivityLog WHERE ToolID = @p0", Id(4)))
    End Sub

    <Test>
    Public Sub Inventory_UnknownTag_StopRefused_ThenCancel_WritesNothing()
        Dim status As String = "", before = Rows("SELECT InventoryID FROM InventoryMaster WHERE Location = @p0", Zone)
        ' Only "Are you sure" prompts are answered Yes, so stopping is refused and the dialog
        ' stays open for Cancel.
        Answer = Function(text) If(text.StartsWith("Are you sure"), DialogResult.Yes, DialogResult.No)
        Inventory(Sub(f)
                      Present(Tid(9))
                      WaitFor(Function() f.tsslMessage.Text = "Unknown Tag")
                      status = f.tsslMessage.Text
                      f.btnDone.PerformClick()
                      status &= "|" & f.Visible
                      f.btnCancel.PerformClick()
                  End Sub)

        Assert.AreEqual("Unknown Tag|True", status)
        Assert.AreEqual(2, Seen.Count)
        ' Only the ending is checked because the expected count depends on earlier tests' changes
        ' to tool statuses.
        StringAssert.EndsWith(" Item(s) were expected, but 0 were found.  Do you still want to stop the inventory?", Seen(0))
        Assert.AreEqual("Are you sure you want to cancel this inventory?", Seen(1))
        ' Cancelling adds no inventory master row for the zone.
        CollectionAssert.AreEqual(before, Rows("SELECT InventoryID FROM InventoryMaster WHERE Location = @p0", Zone))
    End Sub

End Class
