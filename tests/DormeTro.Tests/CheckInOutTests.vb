Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports DormeTro

''' <summary>
''' Tool movement as a user runs it from the program's start: frmMain (the default instance)
''' started against the SQL Server stand-in, the LLRP reader stand-in (a tag is presented by writing
''' its TID to the field file) and the SMTP stand-in (tests/run.sh starts it; its messages are read
''' from /var/lib/smtp-standin/mail). The station sits in its own zone; the tools, their tags, the
''' employee and a stock remark are inserted here and deleted afterwards, all named after this run so
''' that runs sharing the database keep apart. Badge, message and input boxes are answered by a timer.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class CheckInOutTests

    ''' <summary>
    ''' Run is a random number from 0 to FFFF hex, printed as four hex digits (for example 10815
    ''' gives "2A3F"). Every name below is built from it, so this run's rows can be found and
    ''' deleted without touching those of other runs.
    ''' </summary>
    Private Shared ReadOnly Run As String = New Random().Next(&H10000).ToString("X4")
    ''' <summary>
    ''' Prefix ends in "-", so T(1) becomes Prefix &amp; "1" and the pattern LIKE Prefix &amp; "%"
    ''' matches only this run's tools. Zone becomes both the station's LastZone and the default base
    ''' location of each inserted tool, so a tool placed in "CIOZ2" lies outside this terminal.
    ''' </summary>
    Private Shared ReadOnly Zone As String = "CIOZ" & Run, Worker As String = "C" & Run, Remark As String = "CIO remark " & Run,
        Order As String = "WO-" & Run, Prefix As String = "CIO" & Run & "-"
    ''' <summary>
    ''' Mail polls this directory, and StopMain deletes this run's messages from it.
    ''' </summary>
    Private Const MailDir As String = "/var/lib/smtp-standin/mail"
    Private Reader As Process
    ''' <summary>
    ''' Field names a temporary file holding the TIDs of the tags now in the field, one per line.
    ''' Writing an empty string takes every tag away.
    ''' </summary>
    Private Field As String
    Private Main As frmMain
    ''' <summary>
    ''' Answerer is a WinForms timer, so it ticks on the UI thread whenever messages are pumped,
    ''' including inside the loop of a modal dialog. That is how a dialog opened by PerformClick
    ''' gets answered before the click returns.
    ''' </summary>
    Private WithEvents Answerer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Seen holds the text of each answered dialog, in order. Tests compare it to the exact prompts
    ''' they expect.
    ''' </summary>
    Private ReadOnly Seen As New List(Of String)
    ' What the user answers: the badge typed in frmReadBadge and the texts typed in input boxes.
    Private Badge As String = Worker
    ''' <summary>
    ''' Replies is a first-in, first-out queue. Each input box takes the front entry, or an empty
    ''' reply once the queue is empty.
    ''' </summary>
    Private ReadOnly Replies As New Queue(Of String)
    ''' <summary>
    ''' Started marks the start of the fixture. Mail ignores messages written before it, so mail
    ''' from earlier runs cannot match.
    ''' </summary>
    Private Started As Date

    <OneTimeSetUp>
    Public Sub StartMain()
        ' The fixture starts from fresh, initialized settings, so settings left by another fixture
        ' in the same process are not reused.
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
        ' Setting LastZone makes the terminal's zone equal to this run's Zone. The base-location
        ' refusals rely on this when a tool lives in "CIOZ2".
        App.Configuration.LastZone = Zone
        App.Configuration.SettingsUpgraded = "True"    ' so the start keeps these settings in memory
        ' The core service and the current users are cleared so that the start builds them again.
        Globals.CoreService = Nothing
        Globals.CurrentUsers = Nothing
        ' Leftovers of an earlier run that drew the same Run token are purged before the rows are
        ' inserted again, so the inserts do not collide with old rows.
        DeleteData()
        Exec("INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES (@p0, 'Crib', 'Carla', 0, 1)", Worker)
        Exec("INSERT INTO Remarks (RemarkText) VALUES (@p0)", Remark)
        ' GetTempFileName creates an empty file, so the reader starts with no tag in its field.
        Field = Path.GetTempFileName()
        Reader = StartTests.StartLLRPReader(Field, App.Configuration)
        ' The timer starts before the form is shown, so any dialog raised during startup is
        ' answered as well.
        Answerer = New System.Windows.Forms.Timer With {.Interval = 100}
        Answerer.Start()
        Main = Global.DormeTro.My.MyProject.Forms.frmMain
        Main.Show()
        Started = Now
        ' The wait ends once the status bar shows scanning and the splash worker has finished.
        ' Seen is then cleared, so dialogs from startup do not count against the first test.
        Assert.IsTrue(WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))" AndAlso Not Main.bwSplashy.IsBusy, 60), "the program did not start")
        Seen.Clear()
    End Sub

    <OneTimeTearDown>
    Public Sub StopMain()
        Main.Close()
        ' The condition never holds, so WaitFor runs out its whole timeout. This gives the closing
        ' form time to finish, and the timer, still alive, answers any dialog raised on close.
        WaitFor(Function() False, 3)
        Answerer.Dispose()
        If Not Reader.HasExited Then Reader.Kill()
        File.Delete(Field)
        DeleteData()
        ' Only messages written since Started that contain Prefix are deleted, so mail from other
        ' runs stays in place.
        For Each f In Directory.GetFiles(MailDir, "*.eml").Where(Function(m) File.GetLastWriteTime(m) >= Started AndAlso File.ReadAllText(m).Contains(Prefix))
            File.Delete(f)
        Next
        ' Fresh settings are restored so that this fixture's zone does not leak into later
        ' fixtures.
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    <SetUp>
    Public Sub Reset()
        Seen.Clear()
        ' Each test starts with the real badge and no queued replies. A test sets Badge to Nothing
        ' only to make the badge dialog cancel.
        Badge = Worker : Replies.Clear()
    End Sub

    ' A test that stopped half-way leaves no transaction open and no tool behind.
    <TearDown>
    Public Sub CancelAndDeleteTools()
        ' The field is emptied first, so a tag still present cannot be read into the transaction
        ' being cancelled or into the next test.
        File.WriteAllText(Field, "")
        ' Cancel is clicked only while the panel is open, which means a transaction was left
        ' unfinished.
        If Main.pnlCheckInOut.Visible Then Main.btnCancelCheckInOut.PerformClick()
        ' Only the tools are removed per test. The employee and the remark last for the whole
        ' fixture.
        DeleteTools()
    End Sub

    Private Shared Sub DeleteData()
        ' Tools are deleted before the employee, the employee's activity and the remark. The last
        ' three are matched exactly, not by prefix.
        DeleteTools()
        Exec("DELETE FROM UserActivity WHERE UserID = @p0; DELETE FROM Employees WHERE EmployeeId = @p0; DELETE FROM Remarks WHERE RemarkText = @p1", Worker, Remark)
    End Sub

    Private Shared Sub DeleteTools()
        ' Log and tag rows that point at a tool are deleted before the tool's status and tool rows
        ' in the next batch.
        Exec("DELETE FROM ActivityLog WHERE ToolID LIKE @p0; DELETE FROM TagAssoc WHERE AssetId LIKE @p0", Prefix & "%")
        Exec("DELETE FROM ToolStatus WHERE ToolID LIKE @p0; DELETE FROM Tools WHERE ToolID LIKE @p0", Prefix & "%")
    End Sub

    ' Badge dialog: types the badge and presses OK (Cancel when Badge is Nothing). Input box: types
    ' the next reply and presses OK. Message box: records its text and presses Yes.
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        ' Only modal, visible forms are answered, so the main form and any hidden leftovers are
        ' skipped.
        For Each w As Form In OpenForms()
            If Not w.Modal OrElse Not w.Visible Then Continue For
            If TypeOf w Is frmReadBadge Then
                Dim b = DirectCast(w, frmReadBadge)
                ' In a single-line If, both statements after Else belong to Else. So a badge is
                ' typed and OK pressed, or, when Badge is Nothing, only Cancel is pressed.
                If Badge Is Nothing Then b.btnCancel.PerformClick() Else b.txtBadgeNumber.Text = Badge : b.btnOK.PerformClick()
                Continue For
            End If
            ' A form counts as a message box when it has a private instance field named
            ' msgbox_text. Reflection reads that field to get the shown text.
            Dim text = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Seen.Add(CStr(text.GetValue(w)))
                ' Setting DialogResult closes the modal form. Yes also answers question boxes,
                ' which is why a Broken device is checked out in the policy test.
                w.DialogResult = DialogResult.Yes
            Else
                ' Any other modal form is treated as an input box. Its label texts, joined by
                ' spaces, become the recorded prompt, and Single requires exactly one TextBox on
                ' it.
                Seen.Add(String.Join(" ", w.Controls.OfType(Of Label).Select(Function(l) l.Text)))
                ' An empty queue yields "". The refusal test relies on this for its last manual
                ' check-out, which gets "Invalid entry".
                w.Controls.OfType(Of TextBox).Single().Text = If(Replies.Count > 0, Replies.Dequeue(), "")
                w.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ''' <summary>The ID of this run's tool n, and the TID of its tag.</summary>
    Private Shared Function T(n As Integer) As String
        Return Prefix & n
    End Function

    Private Shared Function Tag(id As String) As String
        ' The tool's number comes from the text after Prefix and is written as six hex digits.
        ' T(18) ends in "000012", and T(99) ends in "000063" but has no TagAssoc row, so its tag
        ' is unknown to the program.
        Return "E20C10" & Run & "00000000" & CInt(id.Substring(Prefix.Length)).ToString("X6")
    End Function

    ''' <summary>A tool with its tag, checked in, in service, maintenance due in a month.</summary>
    Private Shared Sub Tool(id As String, Optional zone As String = Nothing, Optional consumable As Integer = 0,
                            Optional disposition As Integer = 4, Optional outOfService As Date = #1/1/1900#, Optional serial As String = Nothing)
        ' LastMaintDate reuses @p7, the in-service date of a year ago. OutServiceDate defaults to
        ' 1900, so the tool counts as in service unless a past date such as yesterday is passed.
        ' The serial defaults to "SN-" & id, and giving another tool that serial makes it a
        ' sibling.
        Exec("INSERT INTO Tools (ToolID, Description, SerialNumber, Category, BaseLocation, RecordLastUpdated, DedicatedUse, ToolRemoved, VScanOnChkOut, VScanOnChkIn, Consumable, Disposition, InServiceDate, OutServiceDate, LastMaintDate, MaintDueDate) " &
             "VALUES (@p0, @p1, @p2, 'General', @p3, @p4, 0, 0, 0, 0, @p5, @p6, @p7, @p8, @p7, @p9)",
             id, "Device " & id, If(serial, "SN-" & id), If(zone, CheckInOutTests.Zone), Today, consumable, disposition, Today.AddYears(-1), outOfService, Today.AddMonths(1))
        ' The status row marks the tool as checked in ('I') at its base zone with a blank
        ' employee. This is the "I||" that the cancel test still expects afterwards.
        Exec("INSERT INTO ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder) VALUES (@p0, @p1, '', 'I', @p2, '', 0, '')", id, Today, If(zone, CheckInOutTests.Zone))
        ' Each tool's tag is linked here, so presenting Tag(id) identifies the tool.
        Exec("INSERT INTO TagAssoc (TagId, AssetType, AssetId) VALUES (@p0, 'T', @p1)", Tag(id), id)
    End Sub

    '''<summary>
    ''' Holds the tool's tag in the reader's field until `done`, then takes it away. The program reads a
    ''' tag again once tmrLastID ticks; it is restarted first, so the tag leaves before that.
    '''</summary>
    Private Sub Present(id As String, done As Func(Of Boolean))
        ' Restarting tmrLastID makes its interval count from now. The tag is taken away before it
        ' next ticks, so it is read only once.
        Main.tmrLastID.Stop()
        Main.tmrLastID.Start()
        File.WriteAllText(Field, Tag(id) & vbLf)
        Dim ok = WaitFor(done)
        ' The field is emptied before the assert, so a failed wait does not leave the tag in the
        ' field for TearDown to race with.
        File.WriteAllText(Field, "")
        ' The condition never holds, so this pauses for the full timeout and lets the reader
        ' register that the tag has gone before the next step.
        WaitFor(Function() False, 1)
        Assert.IsTrue(ok, "the tag of " & id & " was not handled")
    End Sub

    Private Function Row(id As String) As ListViewItem
        ' SingleOrDefault returns Nothing for a tool that is not listed. Callers use ?. on its
        ' result for that reason.
        Return Main.lvCheckInOut.Items.Cast(Of ListViewItem).SingleOrDefault(Function(i) i.Text = id)
    End Function

    Private Function ListedIds() As String()
        Return Main.lvCheckInOut.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Check-out by device ID and Done: the way the other tests put a tool out.</summary>
    Private Sub CheckOutManually(ParamArray ids() As String)
        ' The badge dialog is answered by the timer. The ID is queued before each click because
        ' the input box opens inside that click.
        Main.btnCheckOutTools1.PerformClick()
        For Each id In ids
            Replies.Enqueue(id)
            Main.btnManualCkOut.PerformClick()
        Next
        Main.btnSaveAll.PerformClick()
        ' The device-ID prompts are cleared, so the caller's Seen holds only its own dialogs.
        Seen.Clear()
    End Sub

    ''' <summary>The message the SMTP stand-in stored since the start that holds every part, or Nothing.</summary>
    Private Function Mail(ParamArray parts() As String) As String
        Dim found As String = Nothing
        ' The mail directory is polled until a message written since Started contains every part.
        ' If the wait times out, found stays Nothing.
        WaitFor(Function()
                    found = Directory.GetFiles(MailDir, "*.eml").Where(Function(f) File.GetLastWriteTime(f) >= Started).
                        Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(m) parts.All(Function(p) m.Contains(p)))
                    Return found IsNot Nothing
                End Function)
        Return found
    End Function

    Private Shared Function Activity(id As String) As List(Of String)
        ' Rows come back in log order. Assertions read each one as these six columns joined with
        ' "|", for example "O|1|worker||tag|".
        Return Rows("SELECT ActionCode, Disposition, EmployeeIDOut, EmployeeIDIn, TagID, Remarks FROM ActivityLog WHERE ToolID = @p0 ORDER BY EntryID", id)
    End Function

    Private Shared Function Status(id As String) As String
        ' Single requires exactly one status row per tool.
        Return Rows("SELECT CurrentStatus, EmployeeID, CurrentWorkOrder FROM ToolStatus WHERE ToolID = @p0", id).Single()
    End Function

    <Test>
    Public Sub CheckOut_BadgeTickedToolAndTag_DoneRecordsTheOpenCheckOut_OfItAndItsSerialSibling()
        ' T(18) gets T(1)'s serial number, so presenting only T(1)'s tag is expected to list both
        ' tools.
        Tool(T(1)) : Tool(T(18), serial:="SN-" & T(1))
        Main.btnCheckOutTools1.PerformClick()
        Assert.IsTrue(Main.pnlCheckInOut.Visible)
        Assert.AreEqual("Carla Crib", Main.lblWorkerName.Text)
        CollectionAssert.Contains(Main.cbToolIDs.Properties.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToList(), T(1))
        ' The ID is chosen in cbToolIDs before its tag is presented.
        Main.cbToolIDs.EditValue = T(1)
        Present(T(1), Function() Main.lvCheckInOut.Items.Count = 2)
        CollectionAssert.AreEquivalent({T(1), T(18)}, ListedIds())
        Main.btnSaveAll.PerformClick()

        Assert.IsFalse(Main.pnlCheckInOut.Visible)
        ' A clean check-out raises no dialog, so Seen stays empty.
        CollectionAssert.IsEmpty(Seen)
        For Each id In {T(1), T(18)}
            ' A check-out row has action O, disposition 1, the worker as EmployeeIDOut, a blank
            ' EmployeeIDIn and empty remarks.
            CollectionAssert.AreEqual({"O|1|" & Worker & "||" & Tag(id) & "|"}, Activity(id))
            StringAssert.StartsWith("O|" & Worker & "|", Status(id))
        Next
    End Sub

    <Test>
    Public Sub ManualCheckOut_ByDeviceId_DoneRecordsTheOpenCheckOut()
        Tool(T(2))
        Main.btnCheckOutTools1.PerformClick()
        Replies.Enqueue(T(2))
        Main.btnManualCkOut.PerformClick()
        CollectionAssert.AreEqual({T(2)}, ListedIds())
        Main.btnSaveAll.PerformClick()

        ' The only dialog is the ID prompt. No badge text is recorded because the badge branch
        ' does not add to Seen.
        Assert.AreEqual({"Enter the Device ID to Check Out:"}, Seen)
        CollectionAssert.AreEqual({"O|1|" & Worker & "||" & Tag(T(2)) & "|"}, Activity(T(2)))
        StringAssert.StartsWith("O|" & Worker & "|", Status(T(2)))
    End Sub

    <Test>
    Public Sub CheckIn_BadgeAndTag_DoneClosesTheCheckOut()
        Tool(T(3))
        CheckOutManually(T(3))
        Main.btnCheckInTools1.PerformClick()
        ' Yellow marks the employee's own open check-out. It turns LightGreen once its tag is
        ' read.
        Assert.AreEqual(Color.Yellow, Row(T(3)).BackColor, "the employee's own check-out is listed")
        Present(T(3), Function() Row(T(3))?.BackColor = Color.LightGreen)
        Main.btnSaveAll.PerformClick()

        ' A check-in row carries disposition 0 and the worker in both employee columns.
        CollectionAssert.AreEqual({"I|0|" & Worker & "|" & Worker & "|" & Tag(T(3)) & "|"}, Activity(T(3)))
        StringAssert.StartsWith("I|" & Worker & "|", Status(T(3)))
        ' After the check-in, the tool no longer appears in the main list of checked-out devices.
        CollectionAssert.DoesNotContain(Main.lvTemplate.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList(), T(3))
    End Sub

    <Test>
    Public Sub ManualCheckIn_OfTheSelectedItem_DoneClosesTheCheckOut()
        Tool(T(4))
        CheckOutManually(T(4))
        Main.btnCheckInTools1.PerformClick()
        Row(T(4)).Selected = True
        Assert.IsTrue(Main.btnManualCheckIn.Visible)
        Main.btnManualCheckIn.PerformClick()
        Assert.AreEqual(Color.LightGreen, Row(T(4)).BackColor)
        Main.btnSaveAll.PerformClick()

        CollectionAssert.AreEqual({"I|0|" & Worker & "|" & Worker & "|" & Tag(T(4)) & "|"}, Activity(T(4)))
        StringAssert.StartsWith("I|" & Worker & "|", Status(T(4)))

        ' The button still shows in the next check-out, where no check-in badge was read.
        Tool(T(19))
        ' The same button is then tried in a check-out transaction. The expected second prompt
        ' refuses it and leaves the row uncoloured.
        Main.btnCheckOutTools1.PerformClick()
        Replies.Enqueue(T(19))
        Main.btnManualCkOut.PerformClick()
        Row(T(19)).Selected = True
        Assert.IsTrue(Main.btnManualCheckIn.Visible)
        Main.btnManualCheckIn.PerformClick()
        Assert.AreNotEqual(Color.LightGreen, Row(T(19)).BackColor)
        Assert.AreEqual({"Enter the Device ID to Check Out:", "Start a Check In with a badge before a manual check-in."}, Seen)
    End Sub

    <Test>
    Public Sub EditItem_StockRemarkAndReturnDateAreSaved_DeleteItemDropsTheRow()
        Tool(T(5)) : Tool(T(6))
        Main.btnCheckOutTools1.PerformClick()
        ' Two IDs are chosen at once, as a comma-separated list.
        Main.cbToolIDs.EditValue = T(5) & ", " & T(6)
        Present(T(5), Function() Main.lvCheckInOut.Items.Count = 1)
        Present(T(6), Function() Main.lvCheckInOut.Items.Count = 2)
        ' Items(1) is T(6), the second tag presented. The timer answers Yes to the removal prompt.
        Main.lvCheckInOut.Items(1).Selected = True
        Main.DeleteItemFromCheckInOut.PerformClick()
        CollectionAssert.AreEqual({T(5)}, ListedIds())
        Main.lvCheckInOut.Items(0).Selected = True
        ' Selecting a row loads its ID into txtToolID, so the remark and date apply to T(5).
        Assert.AreEqual(T(5), Main.txtToolID.Text)
        Main.btnSelectRemark.PerformClick()
        Main.lstRemarks.SelectedItem = Remark
        Main.dtpExptdRtrnDte.Value = Today.AddDays(7)
        Main.btnSaveAll.PerformClick()

        StringAssert.StartsWith("This will remove:  'Device " & T(6) & "'", Seen.Single())
        CollectionAssert.AreEqual({"O|1|" & Worker & "||" & Tag(T(5)) & "|" & Remark}, Activity(T(5)))
        ' Only the date part is compared, so the time of day stored with it does not matter.
        CollectionAssert.AreEqual({Today.AddDays(7)}, Rows("SELECT ExpectedReturnDate FROM ToolStatus WHERE ToolID = @p0", T(5)).Select(Function(d) CDate(d).Date))
        CollectionAssert.IsEmpty(Activity(T(6)))
    End Sub

    <Test>
    Public Sub Cancel_ClosesThePanel_AndWritesNothing()
        Tool(T(7))
        Main.btnCheckOutTools1.PerformClick()
        Main.cbToolIDs.EditValue = T(7)
        Present(T(7), Function() Main.lvCheckInOut.Items.Count = 1)
        Main.btnCancelCheckInOut.PerformClick()

        Assert.IsFalse(Main.pnlCheckInOut.Visible)
        Assert.AreEqual(Globals.AppState.IDLE, Globals.CurrentState)
        CollectionAssert.IsEmpty(Activity(T(7)))
        ' Cancel leaves the status as inserted: checked in with a blank employee.
        StringAssert.StartsWith("I||", Status(T(7)))
    End Sub

    <Test>
    Public Sub PolicyExceptions_AreLoggedAndMailed()
        ' T(8) went out of service yesterday, T(9) is already out, and T(10) has disposition 1,
        ' which the expected prompt names Broken.
        Tool(T(8), outOfService:=Today.AddDays(-1)) : Tool(T(9)) : Tool(T(10), disposition:=1)
        CheckOutManually(T(9))
        Main.btnCheckOutTools1.PerformClick()
        Main.cbToolIDs.EditValue = T(8) & ", " & T(10)
        ' Each wait ends on the dialog count. T(8) only gets a message, while T(10) is asked and
        ' answered Yes.
        Present(T(8), Function() Seen.Count = 1)
        Present(T(10), Function() Seen.Count = 2)
        ' The first reply is the ID. The second answers the remark prompt that the
        ' already-checked-out T(9) raises.
        Replies.Enqueue(T(9)) : Replies.Enqueue("Found it on the bench")
        Main.btnManualCkOut.PerformClick()

        CollectionAssert.AreEqual({"Device is out of service and cannot be used.  Please contact Manager.",
                                   "This asset (" & T(10) & "-Device " & T(10) & ") has a status of Broken" & vbCrLf & "Do you wish to continue to Check Out this item?",
                                   "Enter the Device ID to Check Out:",
                                   "THIS TOOL IS SUPPOSED TO BE CHECKED OUT ALREADY! (M & TE Area: " & Zone & ")" & vbCrLf & "Please enter remarks below to explain why this happened."}, Seen)
        CollectionAssert.AreEqual({T(10)}, ListedIds(), "a Broken device goes out when the user says so")
        ' Each exception is logged with action E and disposition 9, even when the device is
        ' refused.
        CollectionAssert.AreEqual({"E|9|" & Worker & "||" & Tag(T(8)) & "|Policy Violation - Device is out of service and cannot be used.  Please contact Manager."}, Activity(T(8)))
        CollectionAssert.AreEqual({"E|9|" & Worker & "||" & Tag(T(10)) & "|Policy Violation - Checking Out Item with Disposition of Broken"}, Activity(T(10)))
        ' Last is used because T(9) also has the earlier check-out row from CheckOutManually.
        Assert.AreEqual("E|9|" & Worker & "||" & Tag(T(9)) & "|Policy Violation - Item checking out while already Checked Out.  Reason:  Found it on the bench", Activity(T(9)).Last())
        Assert.IsNotNull(Mail("Device: " & T(10) & " - Device " & T(10), "This Device is being Checked Out with a disposition of Broken"))
        Assert.IsNotNull(Mail("Device: " & T(9) & " - Device " & T(9), "This Device is Checked Out and there was an attempt to Check it OUT", "Found it on the bench"))
    End Sub

    <Test>
    Public Sub MainGrid_ListsTheCheckedOutDevicesByWorkOrder()
        Tool(T(11)) : Tool(T(12))
        ' The first went out earlier on the work order.
        Exec("UPDATE ToolStatus SET CurrentStatus = 'O', EmployeeID = @p0, CurrentWorkOrder = @p1 WHERE ToolID = @p2", Worker, Order, T(11))
        Exec("INSERT INTO ActivityLog (ActionCode, CartID, Zone, FirstName, LastName, PCWO, TimeStamp, ToolID, TagID, Remarks, Disposition, CheckOutScanPerformed, CheckInScanPerformed, Quantity, DateIN, DateOut, EmployeeIDOut, EmployeeIDIn, CheckOutScanPassed, CheckInScanPassed) " &
             "VALUES ('O', 'Station 1', @p0, 'Carla', 'Crib', @p4, @p1, @p5, @p2, '', 1, 0, 0, 1, '19000101', @p1, @p3, '', 0, 0)", Zone, Now, Tag(T(11)), Worker, Order, T(11))
        ' The tabs are rebuilt when a transaction ends.
        Main.btnCheckOutTools1.PerformClick()
        Main.btnCancelCheckInOut.PerformClick()
        ' The Order tab is selected before T(12) goes out, and T(12) is then expected under that
        ' work order.
        Main.tcMain.SelectedTab = Main.tcMain.TabPages(Order)
        CheckOutManually(T(12))

        ' Each entry is the ID plus its group header, or only the ID and a space when the item has
        ' no group.
        Dim grid = Function() Main.lvTemplate.Items.Cast(Of ListViewItem).Where(Function(i) i.Text.StartsWith(Prefix)).
                       Select(Function(i) i.Text & " " & If(i.Group?.Header, "")).ToArray()
        ' Saving rebuilds the tabs and selects the all-devices tab.
        Assert.AreEqual("All Checked Out Devices", Main.tcMain.SelectedTab.Text)
        CollectionAssert.AreEquivalent({T(11) & " Wrk Ordr: " & Order, T(12) & " Wrk Ordr: " & Order}, grid())
        Main.tcMain.SelectedTab = Main.tcMain.TabPages(Order)
        CollectionAssert.AreEquivalent({T(11) & " ", T(12) & " "}, grid())
        ' Both devices share one work order, so exactly one tab may mention it.
        Assert.AreEqual(1, Main.tcMain.TabPages.Cast(Of TabPage).Count(Function(t) t.Text.Contains(Order)))
    End Sub

    <Test>
    Public Sub CheckOut_RefusesCancelledBadge_UnknownTag_OtherBaseLocation_RepeatedDevice_BlankEntry_PastReturnDate()
        ' T(13)'s base location differs from the terminal's Zone, so its check-out must be
        ' refused.
        Tool(T(13), zone:="CIOZ2") : Tool(T(14))
        Badge = Nothing
        Main.btnCheckOutTools1.PerformClick()
        Assert.AreEqual("Action Cancelled", Main.tsslMessage.Text)
        Assert.IsFalse(Main.pnlCheckInOut.Visible)
        Badge = Worker
        Main.btnCheckOutTools1.PerformClick()
        Main.cbToolIDs.EditValue = T(14)
        ' T(99) has no tag row, so reading its tag only sets the status message.
        Present(T(99), Function() Main.tsslMessage.Text = "Unknown Item - Tag Not Associated")
        ' The three IDs give a base-location refusal for T(13), an accepted T(14), and then a
        ' repeat of T(14), which is rejected as already scanned.
        For Each id In {T(13), T(14), T(14)}
            Replies.Enqueue(id)
            Main.btnManualCkOut.PerformClick()
        Next
        Assert.AreEqual("This device has already been scanned.", Main.tsslMessage.Text)
        ' The queue is empty by now, so this input gets "", which is an invalid entry.
        Main.btnManualCkOut.PerformClick()
        Row(T(14)).Selected = True
        ' Yesterday is refused as a return date. The panel stays open and nothing is written.
        Main.dtpExptdRtrnDte.Value = Today.AddDays(-1)
        Main.btnSaveAll.PerformClick()

        CollectionAssert.AreEqual({T(14)}, ListedIds())
        Assert.IsTrue(Main.pnlCheckInOut.Visible)
        CollectionAssert.AreEqual({"The Base Location for this item is:  CIOZ2" & vbCrLf & "This terminal is located at:  " & Zone & vbCrLf &
                                   "Devices can only be checked out from terminals at their Base Location.",
                                   "Invalid entry; Manual Check Out Aborted.", "Invalid Return Date; Please correct."},
                                  Seen.Where(Function(t) Not t.StartsWith("Enter the Device ID")))
        CollectionAssert.IsEmpty(Activity(T(14)))
    End Sub

    <Test>
    Public Sub CheckIn_OneTimeUseOtherBaseLocationAndNotCheckedOut_AreLoggedOrRefused()
        ' T(15) is one-time use (consumable 1). T(17) stays checked in, so checking it in again is
        ' an exception.
        Tool(T(15), consumable:=1) : Tool(T(16)) : Tool(T(17))
        CheckOutManually(T(15), T(16))
        ' The second was moved to another storage area while it was out.
        Exec("UPDATE Tools SET BaseLocation = 'CIOZ2' WHERE ToolID = @p0", T(16))
        Main.btnCheckInTools1.PerformClick()
        ' Only T(15) and T(17) ask for remarks. T(16)'s refusal is a message box, which uses no
        ' reply.
        Replies.Enqueue("Spare one") : Replies.Enqueue("Never went out")
        Present(T(15), Function() Seen.Count = 1 AndAlso Row(T(15))?.BackColor = Color.LightGreen)
        Present(T(16), Function() Seen.Count = 2)
        Present(T(17), Function() Seen.Count = 3)
        Main.btnSaveAll.PerformClick()

        CollectionAssert.AreEqual({"THIS IS A ONE TIME USE DEVICE!" & vbCrLf & "Please enter remarks below to explain why the attempted Check In." & vbCrLf & vbCrLf & "Please Enter an explanation for this.",
                                   "This device's base location is:  CIOZ2" & vbCrLf & "This terminal is located at:  " & Zone & vbCrLf & vbCrLf & "Devices can only be checked out from terminals at their Base Location.",
                                   "THIS TOOL IS SUPPOSED TO BE CHECKED IN ALREADY!  (M & TE Area: " & Zone & ")" & vbCrLf & "Please enter remarks below to explain why this happened."}, Seen)
        Dim policy = "Policy Violation - Checking In One Time Use Device.  Reason:  Spare one"
        ' T(15) is checked in and also logged as an exception, both with the same remark.
        CollectionAssert.AreEqual({"I|0|" & Worker & "|" & Worker & "|" & Tag(T(15)) & "|" & policy, "E|9|" & Worker & "||" & Tag(T(15)) & "|" & policy}, Activity(T(15)))
        StringAssert.StartsWith("O|1|", Activity(T(16)).Single(), "refused at this terminal")
        ' T(17) was never out, so both employee columns of its exception row are blank.
        CollectionAssert.AreEqual({"E|9|||" & Tag(T(17)) & "|Policy Violation - Item checking in while NOT Checked Out.  Reason:  Never went out"}, Activity(T(17)))
        Assert.IsNotNull(Mail("Device " & T(17) & " - Device " & T(17), "This Device is NOT Checked Out and there was an attempt to Check it In", "Reason: Never went out"))
    End Sub

End Class
