Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports DormeTro

''' <summary>
''' Asset administration (J15–J19) as a user runs it from the started main window: Menu ▸ Actions ▸
''' Tag Initialization (frmEditAsset), Send to/Retrn frm Maint. (frmWaitForBadgeTag, then
''' frmMarkItemAs) and Inventory (frmInventory). Tags are presented through the LLRP reader stand-in's
''' field file. A timer runs each dialog's script when the dialog comes up, and records and answers
''' the message boxes on the way. The station works in its own zone ASTZ; rows are AST-*.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class AssetTests

    Private Const Zone As String = "ASTZ", DevType As String = "ASTType"
    ' TIDs: 1 is new (registered by J15), 2 and 3 are checked in, 4 is checked out, 9 is unknown.
    Private Const T1 As String = "E2801170200000A57A510001", T2 As String = "E2801170200000A57A510002",
        T3 As String = "E2801170200000A57A510003", T4 As String = "E2801170200000A57A510004", T9 As String = "E2801170200000A57A510009"
    Private Reader As Process
    Private Field As String
    Private Main As frmMain
    Private WithEvents Pump As System.Windows.Forms.Timer
    Private ReadOnly Seen As New List(Of String)
    Private ReadOnly Scripts As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly Started As New Dictionary(Of Form, Date)
    Private Answer As DialogResult = DialogResult.Yes

    <OneTimeSetUp>
    Public Sub StartStation()
        Globals.CoreService = Nothing
        Globals.CurrentUsers = Nothing
        DeleteData()
        Exec("INSERT INTO Zones (Zone, Active) VALUES (@p0, 1); INSERT INTO DeviceTypes (DeviceType, Active) VALUES (@p1, 1)", Zone, DevType)
        Tool("AST-2", "Caliper", T2, "I")
        Tool("AST-3", "Crimper", T3, "I")
        Tool("AST-4", "Multimeter", T4, "O")
        Exec("INSERT INTO ActivityLog (ActionCode, CartID, Zone, FirstName, LastName, PCWO, TimeStamp, ToolID, TagID, Remarks, Disposition, CheckOutScanPerformed, CheckInScanPerformed, Quantity, DateIN, DateOut, EmployeeIDOut, EmployeeIDIn, CheckOutScanPassed, CheckInScanPassed) " &
             "VALUES ('O', 'Station 1', @p0, 'Ann', 'Smith', '-1', @p1, 'AST-4', @p2, '', 1, 0, 0, 1, '1900-01-01', @p1, '0', '', 0, 0)", Zone, Now.AddHours(-2), T4)
        Field = Path.GetTempFileName()
        Reader = StartTests.StartLLRPReader(Field, App.Configuration)
        Pump = New System.Windows.Forms.Timer With {.Interval = 50}
        Pump.Start()
        Main = Global.DormeTro.My.MyProject.Forms.frmMain
        Main.Show()
        WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))" AndAlso Not Main.bwSplashy.IsBusy, 60)
        ' The station stands in this fixture's zone.
        Globals.CurrentZone = Zone
    End Sub

    <OneTimeTearDown>
    Public Sub StopStation()
        Main.Close()
        WaitFor(Function() False, 3)
        Pump.Dispose()
        If Not Reader.HasExited Then Reader.Kill()
        File.Delete(Field)
        DeleteData()
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    <SetUp>
    Public Sub Clear()
        Seen.Clear()
        Scripts.Clear()
        Answer = DialogResult.Yes
    End Sub

    Private Shared Sub DeleteData()
        Exec("DELETE FROM InventoryDetail WHERE InventoryID IN (SELECT InventoryID FROM InventoryMaster WHERE Location = @p0); DELETE FROM InventoryMaster WHERE Location = @p0", Zone)
        Exec("DELETE FROM ActivityLog WHERE ToolID LIKE 'AST-%'; DELETE FROM TagAssoc WHERE AssetId LIKE 'AST-%'; DELETE FROM ToolStatus WHERE ToolID LIKE 'AST-%'; DELETE FROM Tools WHERE ToolID LIKE 'AST-%'")
        Exec("DELETE FROM Zones WHERE Zone = @p0; DELETE FROM DeviceTypes WHERE DeviceType = @p1", Zone, DevType)
    End Sub

    Private Shared Sub Exec(sql As String, ParamArray values() As Object)
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The first row of a query, its columns as text; Nothing when there is none.</summary>
    Private Shared Function Row(sql As String, ParamArray values() As Object) As String()
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Using r = cmd.ExecuteReader()
                If Not r.Read() Then Return Nothing
                Return Enumerable.Range(0, r.FieldCount).Select(Function(i) If(TypeOf r(i) Is Date, CDate(r(i)).ToString("yyyy-MM-dd"), CStr(r(i).ToString()))).ToArray()
            End Using
        End Using
    End Function

    Private Shared Sub Tool(id As String, description As String, tag As String, status As String)
        Exec("INSERT INTO Tools (ToolID, Description, SerialNumber, Category, BaseLocation, Cost, InServiceDate, OutServiceDate, RecordLastUpdated, DedicatedUse, ToolRemoved, VScanOnChkOut, VScanOnChkIn, Consumable, " &
             "LastMaintDate, MaintDueDate, MaintInterval, MaintIntervalUnit, Disposition) VALUES (@p0, @p1, @p2, @p3, @p4, 10, @p5, '1900-01-01', @p5, 0, 0, 0, 0, 0, @p5, @p6, 6, 'Months', 4)",
             id, description, "SN-" & id, DevType, Zone, Today.AddYears(-1), Today.AddMonths(5))
        Exec("INSERT INTO ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder, ExpectedReturnDate) VALUES (@p0, @p1, '', @p2, @p3, '', 0, '', '1900-01-01')",
             id, Now.AddHours(-2), status, Zone)
        Exec("INSERT INTO TagAssoc (TagId, AssetType, AssetId) VALUES (@p0, 'T', @p1)", tag, id)
    End Sub

    ''' <summary>Puts these tags (none: an empty field) in front of the reader.</summary>
    Private Sub Present(ParamArray tids() As String)
        File.WriteAllText(Field, String.Join(vbLf, tids) & vbLf)
    End Sub

    Private Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Runs `script` on the dialog of type T when it comes up.</summary>
    Private Sub OnDialog(Of T As Form)(script As Action(Of T))
        Scripts(GetType(T)) = Sub(f) script(DirectCast(f, T))
    End Sub

    ' A loaded scripted dialog gets its script (run after this tick); any other modal window is a
    ' message box: its text is recorded and it is answered with Answer. A window open 60 s is closed.
    Private Sub Pump_Tick(sender As Object, e As EventArgs) Handles Pump.Tick
        For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not w.Modal Then Continue For
            If Started.ContainsKey(w) Then
                If Now > Started(w).AddSeconds(60) Then Seen.Add("timeout: " & w.Text) : w.Close()
            ElseIf Scripts.ContainsKey(w.GetType()) Then
                ' Not while the dialog's Load pumps messages (DoEvents): the script starts after it.
                If New StackTrace().GetFrames().Any(Function(fr) fr.GetMethod().Name = "OnLoad") Then Continue For
                Started(w) = Now
                Dim script = Scripts(w.GetType())
                w.BeginInvoke(Sub() script(w))
            ElseIf TypeOf w IsNot frmReadBadge Then
                Dim text = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Seen.Add(If(text IsNot Nothing, CStr(text.GetValue(w)), w.Text))
                w.DialogResult = Answer
            End If
        Next
        For Each f In Started.Keys.Where(Function(k) Not k.Visible).ToList()
            Started.Remove(f)
        Next
    End Sub

    <Test>
    Public Sub TagInitialization_RegistersTheScannedTagsAsset_AndSavesAnEdit()
        Dim added As String = "", loaded As String = "", updated As String = ""
        OnDialog(Of frmEditAsset)(
            Sub(f)
                Dim sm0 = CType(GetType(frmEditAsset).GetField("_SysMgr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), SystemManager)
                TestContext.Progress.WriteLine(Now.ToString("HH:mm:ss.fff") & " DBG script start " & f.tsslReaderStatus.Text)
                AddHandler sm0.StatusChange, Sub(x, st) TestContext.Progress.WriteLine(Now.ToString("HH:mm:ss.fff") & " DBG status " & st.ToString)
                AddHandler sm0.TagRead, Sub(x) TestContext.Progress.WriteLine(Now.ToString("HH:mm:ss.fff") & " DBG tags " & String.Join(",", x))
                WaitFor(Function() f.tsslReaderStatus.Text = "(( Scanning ))")
                Dim sm = CType(GetType(frmEditAsset).GetField("_SysMgr", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), SystemManager)
                TestContext.Progress.WriteLine("DBG edit: " & f.tsslReaderStatus.Text & " / " & f.lblMessage.Text & " tmr " & f.tmrReaderStartup.Enabled & " conn " & sm.isConnected & " auto " & sm.isAutoScanning & " rs " & GetType(frmEditAsset).GetField("ReaderStatus", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f).ToString)
                Present(T1)
                WaitFor(Function() f.txtTagID.Text = T1)
                TestContext.Progress.WriteLine("DBG edit2: " & f.tsslReaderStatus.Text & " / " & f.lblMessage.Text & " / " & f.txtTagID.Text)
                f.txtToolID.Text = "AST-1"
                f.txtDescription.Text = "Torque wrench"
                f.txtSerialNumber.Text = "SN-AST-1"
                f.cboDisposition.SelectedItem = "InService"
                f.cboBaseLocation.SelectedItem = Zone
                f.cboCategory.SelectedItem = DevType
                f.txtUnitCost.Text = "125.5"
                f.txtMaintInterval.Text = "6"
                f.cboIntervalUnit.SelectedItem = "Months"
                f.dtpLastMaintDate.Value = Today.AddDays(-1)
                f.btnSave.PerformClick()
                added = f.lblMessage.Text
                ' Scanning is back on and the tag is still in the field: the asset comes back.
                WaitFor(Function() f.txtToolID.Text = "AST-1")
                loaded = f.txtDescription.Text
                TestContext.Progress.WriteLine("DBG edit3: " & added & " / " & f.lblMessage.Text & " / " & f.txtTagID.Text & " / " & f.txtToolID.Text)
                Present()
                f.txtNotes.Text = "Recalibrated"
                f.btnSave.PerformClick()
                updated = f.lblMessage.Text
                f.btnCancel.PerformClick()
            End Sub)
        Main.TagInitializationToolStripMenuItem.PerformClick()
        Settle()

        CollectionAssert.IsEmpty(Seen)
        Assert.AreEqual({"Tool & Tag Association Added.", "Torque wrench", "Tool Record Updated."}, {added, loaded, updated})
        Assert.AreEqual({"Torque wrench", "SN-AST-1", "4", Zone, DevType, "125.50", Today.AddDays(-1).ToString("yyyy-MM-dd"), Today.AddDays(-1).AddMonths(6).ToString("yyyy-MM-dd"), "Recalibrated"},
                        Row("SELECT Description, SerialNumber, Disposition, BaseLocation, Category, Cost, LastMaintDate, MaintDueDate, Notes FROM Tools WHERE ToolID = 'AST-1'"))
        Assert.AreEqual({"I"}, Row("SELECT CurrentStatus FROM ToolStatus WHERE ToolID = 'AST-1'"))
        Assert.AreEqual({"T", "AST-1"}, Row("SELECT AssetType, AssetId FROM TagAssoc WHERE TagId = @p0", T1))
        Assert.IsTrue(WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))"), "the main window's reader is back")
        Exec("DELETE FROM TagAssoc WHERE AssetId = 'AST-1'; DELETE FROM ToolStatus WHERE ToolID = 'AST-1'; DELETE FROM Tools WHERE ToolID = 'AST-1'")
    End Sub

    ''' <summary>
    ''' Menu ▸ Send to/Retrn frm Maint.: the tag is presented to the wait dialog, then `act` runs in
    ''' frmMarkItemAs (the scanned tool selected, the field empty again) and "Done" closes it.
    ''' </summary>
    Private Sub MarkItemAs(tid As String, act As Action(Of frmMarkItemAs))
        TestContext.Progress.WriteLine("DBG before: " & Main.tsslReaderStatus.Text & " state " & Globals.CurrentState.ToString & " E rows " & String.Join(",", If(Row("SELECT count(*) FROM ActivityLog WHERE ToolID LIKE 'AST-%' AND ActionCode='E'"), {""})))
        OnDialog(Of frmWaitForBadgeTag)(Sub(w)
                                            Present(tid)
                                            WaitFor(Function() Not w.Visible, 5)
                                            TestContext.Progress.WriteLine("DBG wait: " & Main.tsslReaderStatus.Text & " state " & Globals.CurrentState.ToString & " msg " & Main.tsslMessage.Text & " E rows " & String.Join(",", If(Row("SELECT count(*) FROM ActivityLog WHERE ToolID LIKE 'AST-%' AND ActionCode='E'"), {""})))
                                        End Sub)
        OnDialog(Of frmMarkItemAs)(
            Sub(m)
                Present()
                WaitFor(Function() m.lvAssets.SelectedItems.Count = 1)
                act(m)
                m.btnDone.PerformClick()
            End Sub)
        Main.SendToRetrnFrmMaintenanceToolStripMenuItem.PerformClick()
        Settle()
    End Sub

    ''' <summary>The user's pause after a dialog: the reader's answers to the last commands arrive.</summary>
    Private Shared Sub Settle()
        WaitFor(Function() False, 2)
    End Sub

    Private Shared Sub SelectTool(m As frmMarkItemAs, id As String)
        Dim lvi = m.lvAssets.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(2).Text = id)
        lvi.Focused = True
        lvi.Selected = True
    End Sub

    <Test>
    Public Sub SendToRepair_ThenReturn_ChangesTheStatus_AndLogsBothMoves()
        Dim selected As String = "", shownStatus As Boolean
        MarkItemAs(T2, Sub(m)
                           selected = m.lblToolID.Text
                           m.rbOutForMaint.Checked = True
                           m.btnSave.PerformClick()
                           SelectTool(m, "AST-2")
                           shownStatus = m.rbOutForMaint.Checked
                           m.rbInService.Checked = True
                           m.btnSave.PerformClick()
                       End Sub)

        Assert.AreEqual({"AST-2", "True"}, {selected, shownStatus.ToString})
        CollectionAssert.AreEqual({"This will change the Selected item to a status of OutForRepairMaintenance.  Do you want to continue?",
                                   "This will change the Selected item to a status of InService.  Do you want to continue?"}, Seen)
        Assert.AreEqual({"4"}, Row("SELECT Disposition FROM Tools WHERE ToolID = 'AST-2'"))
        Assert.AreEqual({"S", "Tool Sent Out For Repair / Maintenance", "0", "", Zone, T2},
                        Row("SELECT ActionCode, Remarks, EmployeeIDOut, EmployeeIDIn, Zone, TagID FROM ActivityLog WHERE ToolID = 'AST-2' AND ActionCode = 'S'"))
        Assert.AreEqual({"R", "Tool Return from Repair / Maintenance", "0"},
                        Row("SELECT ActionCode, Remarks, EmployeeIDIn FROM ActivityLog WHERE ToolID = 'AST-2' AND ActionCode = 'R'"))
    End Sub

    <Test>
    Public Sub SetInspectionDates_StoresTheDateAndTheDueDateFromTheToolsInterval()
        MarkItemAs(T2, Sub(m)
                           m.dtpInspectionDate.Value = Today.AddDays(-3)
                           m.btnSaveInspectionDate.PerformClick()
                       End Sub)

        CollectionAssert.AreEqual({"This will set the Inspection/Maintenance Dates for the Selected Item.  Are you sure you want to continue?"}, Seen)
        Assert.AreEqual({Today.AddDays(-3).ToString("yyyy-MM-dd"), Today.AddDays(-3).AddMonths(6).ToString("yyyy-MM-dd")},
                        Row("SELECT LastMaintDate, MaintDueDate FROM Tools WHERE ToolID = 'AST-2'"))
    End Sub

    <Test>
    Public Sub SetExpectedReturnDate_StoresItInTheToolsStatus()
        MarkItemAs(T2, Sub(m)
                           m.dtpReturnDate.Value = Today.AddDays(9)
                           m.btnSaveReturnDate.PerformClick()
                       End Sub)

        CollectionAssert.AreEqual({"This will set the Expected Return Date for the Selected Item.  Are you sure you want to continue?"}, Seen)
        Assert.AreEqual({Today.AddDays(9).ToString("yyyy-MM-dd")}, Row("SELECT ExpectedReturnDate FROM ToolStatus WHERE ToolID = 'AST-2'"))
    End Sub

End Class
