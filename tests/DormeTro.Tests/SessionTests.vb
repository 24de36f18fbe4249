Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports Westwind.Utilities.Configuration
Imports DormeTro
Imports DormeTro.TorsaTiaCoreService

''' <summary>
''' Session and station jobs and the timer/reader-driven ones of the running program:
''' frmMain, the default instance, is started as in StartTests against the SQL Server stand-in and the
''' LLRP reader stand-in, and each test works it through its menus, labels and dialogs. A timer answers
''' the modal windows (frmReadBadge, MsgBox, InputBox, frmZoneSelect) from a queue, in order, and records
''' each one's prompt in Seen. Rows are this fixture's own (employees S9*, zones SESZ*, tool SES-1).
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class SessionTests

    ''' <summary>
    ''' Used by reflection to reach frmMain's SysMgr property, Control.OnClick and a dialog's
    ''' msgbox_text field.
    ''' </summary>
    Private Const NonPublic As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    ''' <summary>
    ''' The badge dialog's prompt when signing in. Test 4 counts how often it appears.
    ''' </summary>
    Private Const SignInPrompt As String = "Scan an Employee Bar Code or Enter the Employee ID to continue."
    ''' <summary>
    ''' Started by StartTests.StartLLRPReader. Test 7 kills it and starts it again from the same
    ''' StartInfo, and the teardown kills it if it still runs.
    ''' </summary>
    Private Reader As Process
    ''' <summary>
    ''' A temp file handed to the reader process. Test 7 writes TIDs into it and expects TagRead to
    ''' report them.
    ''' </summary>
    Private Field As String
    Private Main As frmMain
    Private ConfigFile As String
    ''' <summary>
    ''' The config file's bytes, written back in the teardown because the zone test saves LastZone
    ''' into the file.
    ''' </summary>
    Private SavedConfig As Byte()
    ''' <summary>
    ''' False until frmMain reports scanning, so the responder leaves any badge dialog of the
    ''' startup unanswered.
    ''' </summary>
    Private Started As Boolean
    ''' <summary>
    ''' The highest UserActivityID when a test begins. Activity() returns only rows written after
    ''' it.
    ''' </summary>
    Private Mark As Integer
    Private WithEvents Responder As System.Windows.Forms.Timer
    ''' <summary>
    ''' Answers taken one per modal window, in the order those windows come up.
    ''' </summary>
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Seen As New List(Of String)
    ''' <summary>
    ''' Each window gets one answer until another window is answered, or until Click resets this
    ''' field.
    ''' </summary>
    Private LastAnswered As Form

    <OneTimeSetUp>
    Public Sub StartMain()
        ' The cast throws unless the configuration is file-based, and the file path is what lets
        ' the teardown restore it.
        ConfigFile = DirectCast(App.Configuration.Provider, ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile
        SavedConfig = File.ReadAllBytes(ConfigFile)
        DeleteData()
        ' S900 is the admin (security 1), S901 is ordinary and S902 is inactive. SESZ2 is
        ' inactive, so the zone dialog must not offer it.
        Query("INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES ('S900', 'Boss', 'Ada', 1, 1), " &
              "('S901', 'Signin', 'Sam', 0, 1), ('S902', 'Gone', 'Ina', 0, 0); INSERT INTO Zones (Zone, Active) VALUES ('SESZ1', 1), ('SESZ2', 0)")
        ' SES-1 is out in SESZ1 on work order WO-SES, which gives that zone its "Wrk Ordr: WO-SES"
        ' tab.
        Query("INSERT INTO ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder) VALUES ('SES-1', @p0, 'S901', 'O', 'SESZ1', '', 0, 'WO-SES')", Today)
        Globals.CoreService = Nothing
        ' Both are cleared, so frmMain starts up as on a fresh launch.
        Globals.CurrentUsers = Nothing
        Field = Path.GetTempFileName()
        Reader = StartTests.StartLLRPReader(Field, App.Configuration)
        Responder = New System.Windows.Forms.Timer With {.Interval = 50}
        Responder.Start()
        ' The default instance, the same form reached through My.Forms.
        Main = Global.DormeTro.My.MyProject.Forms.frmMain
        Main.Show()
        ' Waits until the reader shows scanning and the splash worker has finished, with a limit
        ' of 60.
        WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))" AndAlso Not Main.bwSplashy.IsBusy, 60)
        Started = True
    End Sub

    <OneTimeTearDown>
    Public Sub StopMain()
        ' The Exit test may already have closed and disposed it.
        If Not Main.IsDisposed Then Main.Close()
        ' A condition that never holds makes WaitFor run its full 3 before the responder and the
        ' reader are torn down.
        WaitFor(Function() False, 3)
        Responder.Dispose()
        If Not Reader.HasExited Then Reader.Kill()
        File.Delete(Field)
        DeleteData()
        File.WriteAllBytes(ConfigFile, SavedConfig)
        App.Configuration = New AppConfig
        ' Reloads the configuration from the restored file, so later fixtures do not see this
        ' fixture's LastZone.
        App.Configuration.Initialize()
    End Sub

    <SetUp>
    Public Sub Clear()
        Seen.Clear()
        Answers.Clear()
        LastAnswered = Nothing
        ' COALESCE gives 0 when UserActivity is empty.
        Mark = CInt(Query("SELECT COALESCE(MAX(UserActivityID), 0) FROM UserActivity")(0))
    End Sub

    Private Shared Sub DeleteData()
        ' Activity rows go before the employees they name. Every delete matches only this
        ' fixture's prefixes.
        Query("DELETE FROM UserActivity WHERE UserID LIKE 'S9%'; DELETE FROM Employees WHERE EmployeeId LIKE 'S9%'")
        Query("DELETE FROM ToolStatus WHERE ToolID = 'SES-1'; DELETE FROM Zones WHERE Zone LIKE 'SESZ%'")
    End Sub

    ''' <summary>Runs SQL; the rows it reads, each row's columns joined by ":".</summary>
    Private Shared Function Query(sql As String, ParamArray values() As Object) As List(Of String)
        Dim rows As New List(Of String)
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Using r = cmd.ExecuteReader()
                While r.Read()
                    ' Each column is trimmed and the columns are joined with ":", giving a row
                    ' such as "S903:New:Nia:0:1".
                    rows.Add(String.Join(":", Enumerable.Range(0, r.FieldCount).Select(Function(i) CStr(r(i)).Trim())))
                End While
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>This fixture's UserActivity rows written since the test began, as "UserID:ActionCode".</summary>
    Private Function Activity() As List(Of String)
        ' Ordered by id, so a sign-out written before a sign-in comes first, as in {"S900:O",
        ' "S901:I"}.
        Return Query("SELECT UserID, ActionCode FROM UserActivity WHERE UserActivityID > @p0 AND UserID LIKE 'S9%' ORDER BY UserActivityID", Mark)
    End Function

    ' The newest modal window gets the next answer once (again after another window was answered, as
    ' frmReadBadge stays open after a refused badge); with no answer left it is cancelled. The answer
    ' runs after this tick returns, so the timer goes on ticking in any dialog the answer opens.
    Private Sub Responder_Tick(sender As Object, e As EventArgs) Handles Responder.Tick
        ' The newest visible modal window in OpenForms order, so the responder answers a dialog
        ' opened from another dialog before its parent.
        Dim w = OpenForms().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If w Is Nothing OrElse w Is LastAnswered OrElse (Not Started AndAlso TypeOf w Is frmReadBadge) Then Return
        LastAnswered = w
        ' The prompt comes from a non-public msgbox_text field if the window's type has one.
        ' Otherwise it comes from a label named lblMessage, then the first label, then the
        ' caption.
        Dim text = w.GetType().GetField("msgbox_text", NonPublic)
        Dim lbl = If(w.Controls.Find("lblMessage", True).FirstOrDefault(), w.Controls.OfType(Of Label).FirstOrDefault())
        Seen.Add(If(text IsNot Nothing, CStr(text.GetValue(w)), If(lbl IsNot Nothing, lbl.Text, w.Text)))
        w.BeginInvoke(If(Answers.Count > 0, Answers.Dequeue(), Sub(f As Form) f.DialogResult = DialogResult.Cancel), w)
    End Sub

    Private Shared Function Badge(id As String) As Action(Of Form)
        Return Sub(f)
                   ' Fills the badge box and clicks OK, as a typed badge would.
                   DirectCast(f, frmReadBadge).txtBadgeNumber.Text = id
                   DirectCast(f, frmReadBadge).btnOK.PerformClick()
               End Sub
    End Function

    Private Shared Function Reply(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>Types into an InputBox and clicks OK.</summary>
    Private Shared Function Typed(text As String) As Action(Of Form)
        Return Sub(f)
                   ' The window must have exactly one text box, or Single throws.
                   f.Controls.OfType(Of TextBox).Single().Text = text
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Clicks a menu item or a label as a user does; the dialogs it opens get these answers.</summary>
    Private Sub Click(target As Object, ParamArray answered() As Action(Of Form))
        ' Cleared so that even the window answered last, such as a badge dialog still open, gets
        ' the first of these answers.
        LastAnswered = Nothing
        Array.ForEach(answered, AddressOf Answers.Enqueue)
        If TypeOf target Is ToolStripItem Then
            DirectCast(target, ToolStripItem).PerformClick()
        Else
            ' Labels have no PerformClick, so the protected OnClick is invoked and raises the
            ' Click event the form handles.
            GetType(Control).GetMethod("OnClick", NonPublic).Invoke(target, {EventArgs.Empty})
        End If
        ' Runs any messages left once the click and its dialogs have returned.
        Application.DoEvents()
    End Sub

    Private Shared Function User(id As String, last As String, first As String, admin As Boolean) As List(Of EmployeeRecord)
        ' A one-user list for Globals.CurrentUsers, standing for whoever is signed in before a
        ' test.
        Return New List(Of EmployeeRecord) From {New EmployeeRecord(id, last, first, "", admin, True)}
    End Function

    ''' <summary>
    ''' `listed` receives every zone the dialog offers. A zone of Nothing clicks OK with nothing
    ''' selected.
    ''' </summary>
    Private Shared Function PickZone(zone As String, Optional listed As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(f)
                   Dim lst = DirectCast(f.Controls.Find("lstZones", True).Single(), ListBox)
                   listed?.AddRange(lst.Items.Cast(Of Object).Select(Function(o) o.ToString()))
                   If zone IsNot Nothing Then lst.SelectedItem = zone
                   DirectCast(f.Controls.Find("btnOK", True).Single(), Button).PerformClick()
               End Sub
    End Function

    <Test, Order(1)>
    Public Sub SignIn_SignsEveryoneOut_AndSignsInTheBadgeTyped()
        ' Ada is already signed in, so she is logged out first: "S900:O" comes before "S901:I".
        Globals.CurrentUsers = User("S900", "Boss", "Ada", True)
        Click(Main.SignInToolStripMenuItem1, Badge("S901"))

        CollectionAssert.AreEqual({SignInPrompt}, Seen)
        CollectionAssert.AreEqual({"S900:O", "S901:I"}, Activity())
        Assert.AreEqual("S901", Globals.CurrentUsers.Single().EmployeeId)
        Assert.AreEqual("Current User:" & vbCrLf & "Sam Signin", Main.CurrentUserToolStripMenuItem.Text)
        Assert.IsFalse(Globals.IsReadOnly)
        Assert.IsTrue(Main.btnCheckOutTools1.Enabled)
        Assert.IsFalse(Main.ReportsToolStripMenuItem.Enabled, "admin items stay off for a non-admin")
        ' The badge box masks what is typed.
        Assert.AreEqual("*"c, Global.DormeTro.My.MyProject.Forms.frmReadBadge.txtBadgeNumber.PasswordChar)
    End Sub

    <Test, Order(2)>
    Public Sub SignOut_LogsEachUserOut_AndLeavesTheStationReadOnly()
        Globals.CurrentUsers = User("S901", "Signin", "Sam", False)
        Click(Main.SignOutToolStripMenuItem1)

        ' Signing out opens no dialog.
        CollectionAssert.IsEmpty(Seen)
        CollectionAssert.AreEqual({"S901:O"}, Activity())
        CollectionAssert.IsEmpty(Globals.CurrentUsers)
        Assert.IsTrue(Globals.IsReadOnly)
        Assert.AreEqual("Current User:" & vbCrLf & "None - Please sign in", Main.CurrentUserToolStripMenuItem.Text)
        Assert.IsFalse(Main.btnCheckOutTools1.Enabled)
        Assert.IsFalse(Main.SettingsToolStripMenuItem.Enabled)
    End Sub

    <Test, Order(3)>
    Public Sub UnknownBadge_WithAnAdminID_RegistersTheEmployee_AndSignsThemIn()
        Globals.CurrentUsers = User("S900", "Boss", "Ada", True)
        ' Answers in order: the unknown badge, Yes to set up an employee, admin ID S900, then the
        ' first and last names. The new row gets security 0 and active 1.
        Click(Main.SignInToolStripMenuItem1, Badge("S903"), Reply(DialogResult.Yes), Typed("S900"), Typed("Nia"), Typed("New"))

        CollectionAssert.AreEqual({SignInPrompt, "Employee Information not found.  Would you like to set up a new employee?",
                                   "Enter admin Employee ID to proceed", "Enter the First Name", "Enter the Last Name"}, Seen)
        CollectionAssert.AreEqual({"S903:New:Nia:0:1"}, Query("SELECT EmployeeId, LastName, FirstName, EmployeeSecurity, Active FROM Employees WHERE EmployeeId = 'S903'"))
        Assert.AreEqual("Current User:" & vbCrLf & "Nia New", Main.CurrentUserToolStripMenuItem.Text)
        CollectionAssert.AreEqual({"S900:O", "S903:I"}, Activity())
    End Sub

    <Test, Order(4)>
    Public Sub SignIn_RefusesBlankUnknownInactiveAndUnauthorisedBadges_UntilCancelled()
        ' Nothing rather than an empty list.
        Globals.CurrentUsers = Nothing     ' as after a start whose sign-in failed
        Dim cannot = "Can't find employee information.  Please try again."
        Dim create = "Employee Information not found.  Would you like to set up a new employee?"
        ' Each refusal returns to the badge dialog. The blank badge is refused, S9NONE is
        ' declined, S902 is inactive, S901 is no admin ID, and a blank last name is refused before
        ' Cancel. Then the dialog itself is cancelled.
        Click(Main.SignInToolStripMenuItem1,
              Badge(""), Reply(DialogResult.OK),
              Badge("S9NONE"), Reply(DialogResult.No), Reply(DialogResult.OK),
              Badge("S902"), Reply(DialogResult.OK),
              Badge("S9NONE"), Reply(DialogResult.Yes), Typed("S901"), Reply(DialogResult.OK), Reply(DialogResult.OK),
              Badge("S9NONE"), Reply(DialogResult.Yes), Typed("S900"), Typed("Al"), Typed("  "), Reply(DialogResult.OK), Reply(DialogResult.Cancel), Reply(DialogResult.OK),
              Sub(f) DirectCast(f, frmReadBadge).btnCancel.PerformClick())

        CollectionAssert.AreEqual({"Scan a Dosimeter Bar Code or Enter a Social Security Number",
                                   create, cannot,
                                   "Employee ID entered is no longer active.  Please try again.",
                                   create, "Enter admin Employee ID to proceed", "Admin ID was incorrect!", cannot,
                                   create, "Enter admin Employee ID to proceed", "Enter the First Name", "Enter the Last Name",
                                   "You must enter a last name", "Enter the Last Name", cannot},
                                  Seen.Where(Function(s) s <> SignInPrompt))
        ' Five badges typed plus the final cancel make six prompts.
        Assert.AreEqual(6, Seen.Where(Function(s) s = SignInPrompt).Count(), "the badge dialog stays open after each refusal")
        Assert.AreEqual("Action Cancelled", Main.tsslMessage.Text)
        Assert.IsTrue(Globals.IsReadOnly)
        ' Every attempt to create S9NONE was refused or cancelled, so no row exists.
        CollectionAssert.IsEmpty(Query("SELECT EmployeeId FROM Employees WHERE EmployeeId = 'S9NONE'"))
        ' No user was signed in before, and none signed in, so nothing is logged.
        CollectionAssert.IsEmpty(Activity())
    End Sub

    <Test, Order(5)>
    Public Sub ZoneClick_MovesTheStation_SavesLastZone_AndShowsTheZonesWorkOrders()
        Globals.CurrentUsers = User("S900", "Boss", "Ada", True)
        Dim listed As New List(Of String)
        Click(Main.lblZoneValue, PickZone("SESZ1", listed))

        CollectionAssert.AreEqual({"Select Storage Area"}, Seen)
        CollectionAssert.Contains(listed, "SESZ1")
        CollectionAssert.DoesNotContain(listed, "SESZ2", "inactive zones are not offered")
        Assert.AreEqual("SESZ1", Main.lblZoneValue.Text)
        Assert.AreEqual("SESZ1", Globals.CurrentZone)
        Dim saved As New AppConfig
        saved.Initialize()
        ' A fresh AppConfig reads the file, which shows that LastZone was saved there.
        Assert.AreEqual("SESZ1", saved.LastZone)
        ' One tab for all checked-out devices and one per work order in the zone, from SES-1's
        ' status row.
        CollectionAssert.AreEqual({"All Checked Out Devices", "Wrk Ordr: WO-SES"}, Main.tcMain.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
    End Sub

    <Test, Order(6)>
    Public Sub ZoneClick_IgnoresNonAdmins_AndAsksAgainWhenNothingIsSelected()
        ' A marker value, so the test can see whether Cancel leaves the zone unchanged.
        Globals.CurrentZone = "Zone"
        Main.lblZoneValue.Text = "Zone"
        Globals.CurrentUsers = User("S901", "Signin", "Sam", False)
        Click(Main.lblZoneValue)
        CollectionAssert.IsEmpty(Seen, "no dialog for a non-admin")

        Globals.CurrentUsers = User("S900", "Boss", "Ada", True)
        ' OK with no selection brings "Nothing selected". After OK there, the dialog comes back
        ' and is cancelled.
        Click(Main.lblZoneValue, PickZone(Nothing), Reply(DialogResult.OK), Sub(f) DirectCast(f.Controls.Find("btnCancel", True).Single(), Button).PerformClick())
        CollectionAssert.AreEqual({"Select Storage Area", "Nothing selected", "Select Storage Area"}, Seen)
        Assert.AreEqual("Zone", Globals.CurrentZone, "Cancel keeps the zone")
        Assert.AreEqual("Zone", Main.lblZoneValue.Text)
    End Sub

    <Test, Order(7)>
    Public Sub Reader_RaisesTagReadWithTheFieldsTIDs_AndItsStatusFollowsTheLink()
        ' SysMgr is a non-public property of frmMain.
        Dim mgr = DirectCast(GetType(frmMain).GetProperty("SysMgr", NonPublic).GetValue(Main), SystemManager)
        Dim batches As New List(Of List(Of String))
        ' The list is locked in the handler and in the wait, whichever thread raises TagRead.
        Dim record As SystemManager.TagReadDelegate = Sub(read)
                                                          SyncLock batches
                                                              batches.Add(read)
                                                          End SyncLock
                                                      End Sub
        Dim tids = {"E2801160600002084F1A0B01", "E2801160600002084F1A0B02"}
        AddHandler mgr.TagRead, record
        ' The first line carries a second field after a space, yet the batch is expected to hold
        ' just the two TIDs.
        File.WriteAllLines(Field & ".new", {tids(0) & " 3000AA", tids(1)})
        File.Replace(Field & ".new", Field, Nothing)    ' at once, so no report sees half of it
        Assert.IsTrue(WaitFor(Function()
                                  SyncLock batches
                                      Return batches.Count > 0
                                  End SyncLock
                              End Function), "no TagRead")
        RemoveHandler mgr.TagRead, record
        ' Emptied so the reader reports no more tags.
        File.WriteAllText(Field, "")
        CollectionAssert.AreEquivalent(tids, batches(0))
        Assert.IsTrue(WaitFor(Function() tids.Contains(Main.lblTagID.Text)), "frmMain got the read")
        ' An unknown tag stops the scan (CreateActivityRecord); Idle brings it back.
        Assert.IsTrue(WaitFor(Function() mgr.isAutoScanning AndAlso Main.tsslReaderStatus.Text = "(( Scanning ))"), "scanning after the read")

        Dim texts As New List(Of String)
        AddHandler Main.tsslReaderStatus.TextChanged, Sub() texts.Add(Main.tsslReaderStatus.Text)
        ' Killing the reader should put "Stopped" into the status history, and an "Error" after
        ' "Initializing".
        Reader.Kill()
        Assert.IsTrue(WaitFor(Function() texts.Contains("Stopped") AndAlso texts.LastIndexOf("Error") > texts.IndexOf("Initializing")), "link loss shown")
        Assert.AreEqual(Color.Red, Main.tsslReaderStatus.BackColor)
        ' Restarted from the same StartInfo, so it reads the same field file.
        Reader = Process.Start(Reader.StartInfo)
        Assert.IsTrue(WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))", 30), "auto-scan again")
        Assert.IsTrue(texts.LastIndexOf("On-Line") > texts.LastIndexOf("Stopped"), String.Join(" / ", texts))
        Assert.IsTrue(Main.tmrScanFlasher.Enabled, "scanning flashes")
    End Sub

    <Test, Order(8)>
    Public Sub Clock_ShowsTheDateAndTicksTheTime()
        Assert.IsTrue(Main.tmrClockUpdate.Enabled)
        Dim first = Main.lblTime.Text
        Assert.IsTrue(WaitFor(Function() Main.lblTime.Text <> first, 3))
        Assert.AreEqual(Now.ToString("MMM dd, yyyy"), Main.lblDate.Text)
        ' Parsed with the current culture and expected to lie within 2 seconds of now.
        Assert.That(Date.ParseExact(Main.lblTime.Text, "h:mm:ss tt", Nothing), [Is].EqualTo(Now).Within(2).Seconds)
    End Sub

    <Test, Order(9)>
    Public Sub About_ShowsTheSplashWithTitleAndVersion_WhichClosesByItselfOrAtAClick()
        Dim asm = GetType(frmMain).Assembly
        ' Waits until the splash's version label no longer holds the "{0}" placeholder, so its
        ' texts are filled in.
        Dim about = Function()
                        Dim shown As frmSplashTrans = Nothing
                        Main.AboutToolStripMenuItem.PerformClick()
                        Assert.IsTrue(WaitFor(Function()
                                                  shown = OpenForms().OfType(Of frmSplashTrans).FirstOrDefault()
                                                  Return shown IsNot Nothing AndAlso Not shown.lblVersion.Text.Contains("{0}")
                                              End Function), "no splash")
                        Return shown
                    End Function
        Dim splash = about()
        Assert.AreEqual(asm.GetCustomAttribute(Of AssemblyTitleAttribute)().Title, splash.lblname.Text)
        Assert.AreEqual("Version " & asm.GetName().Version.ToString(), splash.lblVersion.Text)
        Dim brightest = 0.0
        ' Samples the opacity while waiting for bwSplashy to finish. A maximum above 0.9 shows the
        ' fade-in took place.
        Assert.IsTrue(WaitFor(Function()
                                  brightest = Math.Max(brightest, splash.Opacity)
                                  Return Not Main.bwSplashy.IsBusy
                              End Function, 15), "the splash did not close by itself")
        Assert.Greater(brightest, 0.9, "it fades in")
        Assert.IsFalse(OpenForms().OfType(Of frmSplashTrans).Any())

        splash = about()
        Dim clicked = Now
        ' The click is raised on the splash's own thread through BeginInvoke.
        splash.BeginInvoke(Sub() GetType(Control).GetMethod("OnClick", NonPublic).Invoke(splash, {EventArgs.Empty}))
        Assert.IsTrue(WaitFor(Function() Not Main.bwSplashy.IsBusy, 5))
        Assert.Less((Now - clicked).TotalSeconds, 2, "closed by the click, not by the fade")
        Assert.IsFalse(OpenForms().OfType(Of frmSplashTrans).Any())
    End Sub

    <Test, Order(10)>
    Public Sub Exit_ShutsTheReaderDown_AndLogsTheUsersOut()
        Dim mgr = DirectCast(GetType(frmMain).GetProperty("SysMgr", NonPublic).GetValue(Main), SystemManager)
        ' Kept beforehand, because mImpinj is Nothing after the exit.
        Dim control = mgr.mImpinj
        Globals.CurrentUsers = User("S901", "Signin", "Sam", False)
        Click(Main.ExitToolStripMenuItem)

        ' Exit disposes Main, so the teardown skips Close.
        Assert.IsTrue(Main.IsDisposed)
        CollectionAssert.IsEmpty(Seen)
        CollectionAssert.AreEqual({"S901:O"}, Activity())
        CollectionAssert.IsEmpty(Globals.CurrentUsers)
        Assert.IsNull(mgr.mImpinj)
        Assert.IsFalse(control.IsConnected)
        Assert.IsFalse(control.IsRunning)
    End Sub

End Class
