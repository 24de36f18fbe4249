Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports NUnit.Framework
Imports Westwind.Utilities.Configuration
Imports DormeTro
Imports DormeTro.TorsaTiaCoreService

''' <summary>
''' Reference data and the database and reader settings. The editors open from
''' frmMain's Actions menu as modal dialogs; a timer runs each test's script inside the dialog and
''' answers the message boxes (Yes; text recorded in Seen), input boxes and badge dialogs (next entry
''' of Answers) it opens. frmSetup is shown and driven directly. Rows carry this run's Tag and are
''' deleted afterwards; the settings file is put back after every test.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class ReferenceDataTests

    ''' <summary>
    ''' Six upper-case hex characters, shared by all tests of one run. Every row the tests create
    ''' carries them, so teardown can find those rows by pattern.
    ''' </summary>
    Private Shared ReadOnly Tag As String = Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
    ''' <summary>
    ''' Per-instance names built from Tag. The refusal test feeds lower-case, padded copies of them
    ''' to check that duplicates are found regardless of case and spaces.
    ''' </summary>
    Private ReadOnly Zone As String = "RDZ" & Tag, DevType As String = "RDT" & Tag, Remark As String = "RD remark " & Tag
    Private ReadOnly EmpId As String = "RD" & Tag, LastName As String = "Ref" & Tag
    ''' <summary>
    ''' Answers is consumed first in, first out by input boxes and badge dialogs. Handled keeps each
    ''' modal form from being acted on twice; badge dialogs are taken out of it again after being
    ''' answered.
    ''' </summary>
    Private ReadOnly Seen As New List(Of String), Answers As New Queue(Of String), Handled As New HashSet(Of Form)
    Private WithEvents Answerer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Use sets Script and ScriptFor, and the timer takes them. ScriptFor is cleared once the
    ''' dialog is found, and ScriptError carries any exception from the script back to Use.
    ''' </summary>
    Private Script As Action(Of Form), ScriptFor As Type, ScriptError As Exception
    ''' <summary>
    ''' Main lives for the whole fixture and is never shown, because its menu items are clicked
    ''' directly. Setup is created per test and disposed in RestoreSettings.
    ''' </summary>
    Private Main As frmMain, Setup As frmSetup
    Private SavedCoreService As TorsaTiaCoreService
    Private ConfigFile As String, SavedConfig As Byte()

    <OneTimeSetUp>
    Public Sub Start()
        ' The settings file path comes from the file-based configuration provider. Its raw bytes
        ' are copied so every test can put the file back exactly.
        ConfigFile = DirectCast(App.Configuration.Provider, ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile
        SavedConfig = File.ReadAllBytes(ConfigFile)
        ' Reset replaces Globals.CoreService before each test, so the original is kept here and
        ' restored in Stop.
        SavedCoreService = Globals.CoreService
        Answerer = New System.Windows.Forms.Timer With {.Interval = 50}
        Answerer.Start()
        Main = New frmMain()
    End Sub

    <OneTimeTearDown>
    Public Sub [Stop]()
        ' In LIKE, '_' matches any one character, so 'RD_'+Tag+'%' covers both RDZ<Tag>… zones and
        ' RDT<Tag>… device types, including the X and C variants. Employees are matched by last
        ' name, which survives an ID change.
        Exec("DELETE FROM Zones WHERE Zone LIKE @p0; DELETE FROM DeviceTypes WHERE DeviceType LIKE @p0; DELETE FROM Remarks WHERE RemarkText LIKE @p1; DELETE FROM Employees WHERE LastName = @p2",
             "RD_" & Tag & "%", Remark & "%", LastName)
        Main.Dispose()
        Answerer.Dispose()
        Globals.CoreService = SavedCoreService
    End Sub

    <SetUp>
    Public Sub Reset()
        ' As after a start: the service, zones and remarks loaded.
        Globals.CoreService = New TorsaTiaCoreService(App.Configuration.DBServerName, App.Configuration.DBName, App.Configuration.DBUserID, App.Configuration.DBPassWord)
        ' Reloads Globals.AllZones and the remarks, as at program start. Tests that change them
        ' through the editors then compare against fresh lists.
        ZoneRecord.GetZones(Globals.AllZones)
        Globals.AllRemarks = Globals.CoreService.GetAllRemarks()
        Seen.Clear()
        Answers.Clear()
    End Sub

    <TearDown>
    Public Sub RestoreSettings()
        ' Runs even after a failed test. Rewriting the file and rebuilding the configuration from
        ' it undoes any saved settings, such as the wrong database password the database test
        ' stores.
        Setup?.Dispose()
        Setup = Nothing
        File.WriteAllBytes(ConfigFile, SavedConfig)
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        ' Only modal forms not handled yet, copied to a list so dialogs can close during the loop.
        For Each w In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not Handled.Contains(f)).ToList()
            Handled.Add(w)
            ' The dialog Use waits for is matched by type. Clearing ScriptFor tells Use that it
            ' opened, and keeps a second dialog of that type from being scripted.
            If ScriptFor IsNot Nothing AndAlso ScriptFor.IsInstanceOfType(w) Then
                Dim run = Script
                ScriptFor = Nothing
                ' After this tick, so the timer goes on answering what the script opens.
                w.BeginInvoke(Sub()
                                  Try
                                      run(w)
                                  Catch ex As Exception
                                      ScriptError = ex
                                  Finally
                                      ' Closing in Finally ends the dialog's ShowDialog even when
                                      ' the script threw, so the menu click in Use returns.
                                      w.Close()
                                  End Try
                              End Sub)
            ElseIf TypeOf w Is frmReadBadge Then
                ' OK with the next answer (Cancel when none); a badge dialog still open after it is answered again.
                Dim badge = DirectCast(w, frmReadBadge)
                Seen.Add(badge.lblMessage.Text)
                ' An empty answer leads to Cancel in the queued click.
                badge.txtBadgeNumber.Text = If(Answers.Count > 0, Answers.Dequeue(), "")
                w.BeginInvoke(Sub()
                                  If badge.txtBadgeNumber.Text = "" Then badge.btnCancel.PerformClick() Else badge.btnOK.PerformClick()
                                  ' Taken out of Handled so the next tick answers the dialog again
                                  ' if it is still open.
                                  Handled.Remove(badge)
                              End Sub)
            Else
                Dim box = w.Controls.OfType(Of TextBox)().FirstOrDefault()     ' an InputBox
                Dim text = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Dim lbl = w.Controls.Find("lblText", True)                          ' a BigMessageBox
                ' Recorded text is chosen in this order: the msgbox_text field, then a lblText
                ' label, then the first Label, then the caption.
                Seen.Add(If(text IsNot Nothing, CStr(text.GetValue(w)), If(lbl.Length > 0, lbl(0).Text, If(w.Controls.OfType(Of Label)().FirstOrDefault()?.Text, w.Text))))
                If box IsNot Nothing Then box.Text = If(Answers.Count > 0, Answers.Dequeue(), "")
                ' Input boxes get OK with a non-empty answer and Cancel with an empty one; every
                ' other box gets Yes, which accepts confirmations such as removing an employee. An
                ' enqueued "" thus shows up in Seen as a "can not be blank" message, since the
                ' cancelled prompt returns blank.
                w.DialogResult = If(box IsNot Nothing, If(box.Text = "", DialogResult.Cancel, DialogResult.OK), DialogResult.Yes)
            End If
        Next
    End Sub

    ''' <summary>Clicks a menu item of frmMain and runs the script in the dialog of type T it opens.</summary>
    Private Sub Use(Of T As Form)(item As ToolStripMenuItem, steps As Action(Of T))
        ScriptError = Nothing
        Script = Sub(f) steps(DirectCast(f, T))
        ScriptFor = GetType(T)
        ' Blocks until the modal dialog closes, because the timer keeps ticking inside the
        ' dialog's message loop.
        item.PerformClick()
        ' Still set means no dialog of type T opened while the click ran.
        Assert.IsNull(ScriptFor, "the dialog did not open")
        ' Rethrows with the original stack trace, so an assertion failing inside the script fails
        ' the test at its own place.
        If ScriptError IsNot Nothing Then ExceptionDispatchInfo.Capture(ScriptError).Throw()
    End Sub

    Private Shared Sub Pick(list As ListBox, name As String)
        ' Assigning an item that is not in the list leaves the selection unchanged, so the
        ' assertion shows whether the name is listed exactly as given.
        list.SelectedItem = name
        Assert.AreEqual(name, list.SelectedItem)
    End Sub

    ' What a click on the link raises.
    Private Shared Sub Click(link As LinkLabel)
        ' Calls the protected OnLinkClicked with the first link, which raises LinkClicked as a
        ' mouse click would.
        GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    Private Sub OpenSetup(tab As String)
        Setup = New frmSetup()
        ' Shown non-modally, so the timer ignores the form and answers only the boxes its buttons
        ' open.
        Setup.Show()
        Setup.tcSetup.SelectTab(tab)
        Application.DoEvents()
    End Sub

    Private Function SavedSettings() As AppConfig
        ' A new AppConfig initialized from the settings file, so assertions check what was written
        ' to disk rather than the in-memory App.Configuration.
        Dim saved As New AppConfig
        saved.Initialize()
        Return saved
    End Function

    ' The stored tool description list: a list that cannot be stored whole (the same description
    ' twice) keeps the stored one.
    <Test>
    Public Sub SaveToolDescriptions_AListWithADuplicate_KeepsTheStoredList()
        Exec("INSERT INTO ToolDescriptionList (ToolDescription) VALUES (@p0)", "RD kept " & Tag)
        ' The whole table, ordered, as it was with the kept row in it.
        Dim stored = Rows("SELECT ToolDescription FROM ToolDescriptionList ORDER BY ToolDescription")
        Try
            ' NUnit's Throws needs exactly System.Exception, not a subclass.
            Assert.Throws(Of Exception)(Sub() Globals.CoreService.SaveToolDescriptions(New List(Of String) From {"RD new " & Tag, "RD new " & Tag}))
            CollectionAssert.AreEqual(stored, Rows("SELECT ToolDescription FROM ToolDescriptionList ORDER BY ToolDescription"))
        Finally
            ' The pattern 'RD % '+Tag matches both "RD kept" and "RD new" rows of this run.
            Exec("DELETE FROM ToolDescriptionList WHERE ToolDescription LIKE @p0", "RD % " & Tag)
        End Try
    End Sub

    <Test>
    Public Sub EditRemarks_AddsAndRemovesRemarks_AndTheMenuReloadsTheList()
        Use(Of frmEditRemarks)(Main.EditRemarksToolStripMenuItem,
            Sub(f)
                For Each r In {Remark & " A", Remark & " B"}
                    f.txtNewRemark.Text = r
                    f.btnAddRemark.PerformClick()
                    ' A successful add empties the text box.
                    Assert.AreEqual("", f.txtNewRemark.Text)
                Next
                CollectionAssert.IsSubsetOf({Remark & " A", Remark & " B"}, f.lstRemarks.Items)
                Pick(f.lstRemarks, Remark & " A")
                f.btnRemoveRemark.PerformClick()
                CollectionAssert.DoesNotContain(f.lstRemarks.Items, Remark & " A")
                f.btnDone.PerformClick()
            End Sub)

        CollectionAssert.IsEmpty(Seen)
        ' Only B is left in the table, so the remove of A reached the database.
        CollectionAssert.AreEqual({Remark & " B"}, Rows("SELECT RemarkText FROM Remarks WHERE RemarkText IN (@p0, @p1)", Remark & " A", Remark & " B"))
        ' The menu reloads Globals.AllRemarks after the dialog closes.
        CollectionAssert.Contains(Globals.AllRemarks, Remark & " B")
        CollectionAssert.DoesNotContain(Globals.AllRemarks, Remark & " A")
    End Sub

    <Test>
    Public Sub EditDeviceTypes_AddsRenamesAndRemovesAType()
        ' Answers the input box that btnAdd opens.
        Answers.Enqueue(DevType)
        Use(Of frmEditDeviceType)(Main.ToolStripMenuEditDevTypes,
            Sub(f)
                f.btnAdd.PerformClick()
                Pick(f.lstITDeviceType, DevType)
                ' A newly added type starts out active.
                Assert.IsTrue(f.chkActive.Checked)
                ' The trailing space is trimmed on save; the type is stored as DevType+"X" with
                ' Active 0, which Rows joins as "X|0".
                f.txtDeviceType.Text = DevType & "X "
                f.chkActive.Checked = False
                f.btnSaveDeviceType.PerformClick()
                CollectionAssert.DoesNotContain(f.lstITDeviceType.Items, DevType)
                CollectionAssert.AreEqual({DevType & "X|0"}, Rows("SELECT DeviceType, Active FROM DeviceTypes WHERE DeviceType IN (@p0, @p1)", DevType, DevType & "X"))
                Pick(f.lstITDeviceType, DevType & "X")
                Click(f.llRemoveDeviceType)
                CollectionAssert.DoesNotContain(f.lstITDeviceType.Items, DevType & "X")
            End Sub)

        ' The add prompt is the only box recorded, so removing through the link asked nothing.
        CollectionAssert.AreEqual({"Enter the New Asset Type"}, Seen)
        CollectionAssert.IsEmpty(Rows("SELECT DeviceType FROM DeviceTypes WHERE DeviceType IN (@p0, @p1)", DevType, DevType & "X"))
        ' Globals.AllDeviceTypes is reloaded and no longer holds the removed type.
        Assert.IsFalse(Globals.AllDeviceTypes.Any(Function(d) d.DeviceType = DevType & "X"))
    End Sub

    ' A zone added through the program and read back through TorsaTiaCoreService.
    <Test>
    Public Sub EditStorageAreas_AddsAZone_ThatTheCoreServiceReadsBack_ThenRenamesAndRemovesIt()
        Answers.Enqueue(Zone)
        Use(Of frmEditITStorageArea)(Main.EditZonesMenuItem,
            Sub(f)
                f.btnAdd.PerformClick()
                CollectionAssert.Contains(f.lstITStorageArea.Items, Zone)
                Dim found As New List(Of ZoneRecord)
                ' GetZones(name, list) returns True and fills one active record for the new zone.
                Assert.IsTrue(ZoneRecord.GetZones(Zone, found))
                Assert.AreEqual({Zone, "True"}, {found.Single().Zone, found.Single().Active.ToString()})
                Assert.IsTrue(ZoneRecord.LookupZone(Zone))

                Pick(f.lstITStorageArea, Zone)
                ' The leading space is trimmed; the zone is renamed to Zone+"X" and deactivated.
                f.txtNewArea.Text = " " & Zone & "X"
                f.chkActive.Checked = False
                f.btnSaveArea.PerformClick()
                ' LookupZone finds neither the old name nor an inactive zone.
                Assert.IsFalse(ZoneRecord.LookupZone(Zone))
                Assert.IsTrue(ZoneRecord.GetZones(Zone & "X", found))
                Assert.IsFalse(found.Single().Active)
                Pick(f.lstITStorageArea, Zone & "X")
                Click(f.llRemoveZone)
                CollectionAssert.DoesNotContain(f.lstITStorageArea.Items, Zone & "X")
                f.btnDone.PerformClick()
            End Sub)

        CollectionAssert.AreEqual({"Enter the New Zone"}, Seen)
        Assert.IsFalse(ZoneRecord.LookupZone(Zone & "X"))
        Assert.IsFalse(Globals.AllZones.Any(Function(z) z.Zone = Zone & "X"))
    End Sub

    ' The three editors' refusals: blank and duplicate entries, a save with nothing picked, a rename
    ' onto an existing name, a remove with nothing picked.
    <Test>
    Public Sub Editors_RefuseBlankDuplicateAndUnpickedEntries()
        ' Existing entries named with C, so the adds below collide with them.
        Exec("INSERT INTO Remarks (RemarkText) VALUES (@p0)", Remark & " C")
        Exec("INSERT INTO DeviceTypes (DeviceType, Active) VALUES (@p0, 1)", DevType & "C")
        Exec("INSERT INTO Zones (Zone, Active) VALUES (@p0, 1)", Zone & "C")
        ZoneRecord.GetZones(Globals.AllZones)
        Globals.AllRemarks = Nothing

        Use(Of frmEditRemarks)(Main.EditRemarksToolStripMenuItem,
            Sub(f)
                ' Adding with an empty box gives the blank message; adding the existing remark
                ' gives the insert error and keeps the text.
                f.btnAddRemark.PerformClick()
                f.txtNewRemark.Text = Remark & " C"
                f.btnAddRemark.PerformClick()
                Assert.AreEqual(Remark & " C", f.txtNewRemark.Text, "kept for another try")
                ' Remove with nothing picked shows no box, as Seen holds only two texts.
                f.btnRemoveRemark.PerformClick()
                CollectionAssert.Contains(f.lstRemarks.Items, Remark & " C")
            End Sub)
        CollectionAssert.AreEqual({"Remark can't be blank", "Error in InsertRemark()."}, Seen)

        Seen.Clear()
        ' The first prompt is cancelled, giving the blank message. The second, lower-case and
        ' padded, matches DevType+"C" once trimmed and compared regardless of case.
        Answers.Enqueue("")
        Answers.Enqueue(" " & DevType.ToLower & "c ")
        Use(Of frmEditDeviceType)(Main.ToolStripMenuEditDevTypes,
            Sub(f)
                f.btnAdd.PerformClick()
                f.btnAdd.PerformClick()
                ' A save with nothing picked gives "Record Not Saved"; a blank rename gives the
                ' blank message; renaming onto "General" gives the save error.
                f.btnSaveDeviceType.PerformClick()
                Pick(f.lstITDeviceType, DevType & "C")
                f.txtDeviceType.Text = " "
                f.btnSaveDeviceType.PerformClick()
                f.txtDeviceType.Text = "General"
                f.btnSaveDeviceType.PerformClick()
            End Sub)
        CollectionAssert.AreEqual({"Enter the New Asset Type", "The Asset Type can not be blank.", "Enter the New Asset Type", "This Asset Type Already Exists.",
                                   "Record Not Saved", "The Asset Type can not be blank.", "Error Saving Asset Type"}, Seen)
        ' After all refusals DevType+"C" is still stored exactly once.
        Assert.AreEqual(1, Rows("SELECT DeviceType FROM DeviceTypes WHERE DeviceType = @p0", DevType & "C").Count)
        CollectionAssert.Contains(Globals.AllDeviceTypes.Select(Function(d) d.DeviceType).ToList(), DevType & "C", "the refused rename is not kept in the loaded list")

        Seen.Clear()
        ' The same order of refusals for zones: a cancelled prompt, a case-insensitive duplicate,
        ' a save with nothing picked.
        Answers.Enqueue("")
        Answers.Enqueue(Zone.ToLower & "c")
        Use(Of frmEditITStorageArea)(Main.EditZonesMenuItem,
            Sub(f)
                f.btnAdd.PerformClick()
                f.btnAdd.PerformClick()
                f.btnSaveArea.PerformClick()
                ' Removing with nothing picked adds nothing to Seen.
                Click(f.llRemoveZone)
                Pick(f.lstITStorageArea, Zone & "C")
                f.txtNewArea.Text = ""
                f.btnSaveArea.PerformClick()
                ' A rename onto the existing zone "Zone" is refused, and both zones remain
                ' afterwards.
                f.txtNewArea.Text = "Zone"
                f.btnSaveArea.PerformClick()
            End Sub)
        CollectionAssert.AreEqual({"Enter the New Zone", "The Zone can not be blank.", "Enter the New Zone", "This Zone Already Exists.",
                                   "Record Not Saved", "The Zone can not be blank.", "Error Saving Zone"}, Seen)
        Assert.IsTrue(ZoneRecord.LookupZone(Zone & "C"))
        Assert.IsTrue(ZoneRecord.LookupZone("Zone"))
        CollectionAssert.Contains(Globals.AllZones.Select(Function(z) z.Zone).ToList(), Zone & "C", "the refused rename is not kept in the loaded list")
    End Sub

    Private Function Employee(id As String) As ListViewItem
        ' Matches by the EmployeeRecord kept in each item's Tag. It returns Nothing when the ID is
        ' not listed, and SingleOrDefault throws if it is listed twice.
        Return Setup.lvEmployees.Items.Cast(Of ListViewItem)().SingleOrDefault(Function(i) DirectCast(i.Tag, EmployeeRecord).EmployeeId = id)
    End Function

    ' The Employees tab lists, adds (badge dialog, admin ID, names), saves names and flags,
    ' gives a new ID and deletes.
    <Test>
    Public Sub EmployeesTab_ListsAddsSavesChangesIdAndDeletes()
        OpenSetup("tpEditNames")
        ' Employee 0 must exist, because its ID is given as the admin ID below.
        Assert.IsNotNull(Employee("0"), "employee 0 listed")
        ' In order: the badge dialog gets the new ID, which is unknown, so the set-up question is
        ' answered Yes; then the admin ID and the first and last name prompts.
        For Each a In {EmpId, "0", "Ann", LastName}
            Answers.Enqueue(a)
        Next
        Setup.btnAddNewEmployee.PerformClick()
        ' The list shows "Last, First".
        Assert.AreEqual(LastName & ", Ann", Employee(EmpId)?.Text)
        ' A new employee is stored with security 0 and active.
        CollectionAssert.AreEqual({"Ann|" & LastName & "|0|1"}, Rows("SELECT FirstName, LastName, EmployeeSecurity, Active FROM Employees WHERE EmployeeId = @p0", EmpId))

        ' Selecting the item fills the name and flag fields.
        Employee(EmpId).Selected = True
        Assert.AreEqual({"Ann", "False", "True"}, {Setup.txtFirstName.Text, Setup.chkAdministrator.Checked.ToString(), Setup.chkActive.Checked.ToString()})
        Setup.txtFirstName.Text = "Anna"
        Setup.chkAdministrator.Checked = True
        Setup.btnSaveName.PerformClick()
        ' Ticking administrator is saved as EmployeeSecurity 1.
        CollectionAssert.AreEqual({"Anna|1|1"}, Rows("SELECT FirstName, EmployeeSecurity, Active FROM Employees WHERE EmployeeId = @p0", EmpId))

        Answers.Enqueue("RE" & Tag)
        Employee(EmpId).Selected = True
        ' The new ID replaces the old one, so the item for EmpId is gone.
        Setup.btnSaveID.PerformClick()
        Assert.IsNull(Employee(EmpId))
        Employee("RE" & Tag).Selected = True
        ' The removal question is answered Yes by the timer.
        Setup.btnDeleteEmployee.PerformClick()
        Assert.IsNull(Employee("RE" & Tag))
        ' No row with this last name is left, so teardown has nothing more to delete here.
        CollectionAssert.IsEmpty(Rows("SELECT EmployeeId FROM Employees WHERE LastName = @p0", LastName))
        CollectionAssert.AreEqual({"Scan an Employee Bar Code or Enter the Employee ID to continue.",
                                   "Employee Information not found.  Would you like to set up a new employee?",
                                   "Enter admin Employee ID to proceed", "Enter the First Name", "Enter the Last Name",
                                   "Enter New Employee ID For Anna " & LastName,
                                   "Are you sure you want to remove employee Anna " & LastName & "?"}, Seen)
    End Sub

    ' The Employees tab's refusals: save and save ID with nobody picked, a new ID that another employee has,
    ' and a cancelled ID prompt.
    <Test>
    Public Sub EmployeesTab_RefusesUnpickedSaves_AndAnIdInUse()
        Exec("INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES (@p0, @p1, 'Bob', 0, 1)", EmpId, LastName)
        OpenSetup("tpEditNames")
        ' With nobody picked, each button shows its own refusal.
        Setup.btnSaveName.PerformClick()
        Setup.btnSaveID.PerformClick()
        ' "0" already belongs to employee 0, so this ID change is refused.
        Answers.Enqueue("0")
        Employee(EmpId).Selected = True
        Setup.btnSaveID.PerformClick()
        ' Answers is empty by now, so the prompt is answered with Cancel and only its text reaches
        ' Seen.
        Employee(EmpId).Selected = True
        Setup.btnSaveID.PerformClick()     ' the prompt cancelled

        CollectionAssert.AreEqual({"Please select an employee to edit before updating.", "Please select an employee to edit before updating their ID.",
                                   "Enter New Employee ID For Bob " & LastName, "An employee with the entered ID already exists!",
                                   "Enter New Employee ID For Bob " & LastName}, Seen)
        ' The employee keeps its ID, and employee 0 is untouched.
        CollectionAssert.AreEqual({EmpId}, Rows("SELECT EmployeeId FROM Employees WHERE LastName = @p0", LastName))
        CollectionAssert.AreEqual({"Default"}, Rows("SELECT FirstName FROM Employees WHERE EmployeeId = '0'"))
    End Sub

    ' The test button saves the database fields and connects to the stand-in; a wrong
    ' password is saved too and the server's refusal is shown.
    <Test>
    Public Sub DatabaseTab_TestConnects_AndShowsTheRefusalOfAWrongPassword()
        OpenSetup("tpDatabase")
        ' The first test uses the saved settings and connects; the second uses a wrong password
        ' and shows the server's login error.
        Setup.btnSQLTest.PerformClick()
        Setup.txtPassword.Text = "not-the-password"
        Setup.btnSQLTest.PerformClick()

        Assert.AreEqual(2, Seen.Count)
        Assert.AreEqual("Database Connected Successfully!", Seen(0))
        StringAssert.Contains("Login failed", Seen(1))
        ' The button is enabled again after the failure.
        Assert.IsTrue(Setup.btnSQLTest.Enabled)
        ' Read back from the file: the wrong password was saved along with the test, and it ends
        ' the connection string.
        Dim saved = SavedSettings()
        Assert.AreEqual("not-the-password", saved.DBPassWord)
        StringAssert.EndsWith(";Password=not-the-password", saved.SQLConnectionString)
    End Sub

    ' Impinj address, antennas, powers and sensitivities (unlisted values saved as 15 / -70),
    ' then the RG900 with its serial number and power.
    <Test>
    Public Sub ReadersTab_SavesImpinjAntennas_ThenTheRG900()
        OpenSetup("tpReadersUHF")
        ' Each reader option shows only its own group box.
        Setup.optRG900.Checked = True
        Assert.IsTrue(Setup.gbRG900.Visible And Not Setup.gbImpinj.Visible)
        Setup.optImpinj.Checked = True
        Assert.IsTrue(Setup.gbImpinj.Visible And Not Setup.gbRG900.Visible)
        ' The address is saved trimmed.
        Setup.txtSetupIPAddress.Text = " 127.0.0.1:5084 "
        Setup.chkAntenna2.Checked = True
        Setup.cmbTx1Power.SelectedItem = "20.5"
        Setup.cmbTx2Power.SelectedItem = "32"
        ' No selection is saved as the default: 15 for power and -70 for sensitivity.
        Setup.cmbTx3Power.SelectedIndex = -1
        Setup.cmbAnt1Sens.SelectedItem = -55
        Setup.cmbAnt2Sens.SelectedIndex = -1
        ' Saving shows no box.
        Setup.btnOK.PerformClick()
        CollectionAssert.IsEmpty(Seen)
        Dim saved = SavedSettings()
        Assert.AreEqual({"Impinj", "127.0.0.1:5084", "True", "20.5", "32", "15", "-55", "-70"},
                        {saved.ReaderType, saved.ReaderAddress, saved.Ant2Enabled.ToString(), saved.Ant1TxPower, saved.Ant2TxPower, saved.Ant3TxPower, saved.Ant1Sensitivity, saved.Ant2Sensitivity})

        ' Reopened so the fields are read back from the saved settings.
        Setup.Dispose()
        OpenSetup("tpReadersUHF")
        Assert.AreEqual({"True", "20.5", "-55"}, {Setup.optImpinj.Checked.ToString(), Setup.cmbTx1Power.Text, Setup.cmbAnt1Sens.Text})
        Setup.optRG900.Checked = True
        Setup.txtRG900SN.Text = "RG900-" & Tag
        ' This reader type's power is saved into Ant1TxPower, and the earlier address is kept.
        Setup.nudPower.Value = 25.5D
        Setup.btnOK.PerformClick()
        saved = SavedSettings()
        Assert.AreEqual({"RG900", "RG900-" & Tag, "25.5", "127.0.0.1:5084"}, {saved.ReaderType, saved.RG900SerialNumber, saved.Ant1TxPower, saved.ReaderAddress})
    End Sub

End Class
