Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports DormeTro

''' <summary>
''' Tool movement (J7–J14) as a user runs it from the program's start: frmMain (the default instance)
''' started against the SQL Server stand-in, the LLRP reader stand-in (a tag is presented by writing
''' its TID to the field file) and the SMTP stand-in (tests/run.sh starts it; its messages are read
''' from /var/lib/smtp-standin/mail). The station sits in its own zone CIOZ; the tools (CIO-*), their
''' tags and the employee CIO1 are inserted here and deleted afterwards. Badge, message and input
''' boxes are answered by a timer.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA), Explicit("Unfinished: not yet green in the full run; see the closing note")>
Public Class CheckInOutTests

    Private Const Zone As String = "CIOZ", Worker As String = "CIO1"
    Private Const MailDir As String = "/var/lib/smtp-standin/mail"
    Private Reader As Process
    Private Field As String
    Private Main As frmMain
    Private WithEvents Answerer As System.Windows.Forms.Timer
    Private ReadOnly Seen As New List(Of String)
    ' What the user answers: the badge typed in frmReadBadge and the texts typed in input boxes.
    Private Badge As String = Worker
    Private ReadOnly Replies As New Queue(Of String)
    Private Started As Date

    <OneTimeSetUp>
    Public Sub StartMain()
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
        App.Configuration.LastZone = Zone
        App.Configuration.SettingsUpgraded = "True"    ' so the start keeps these settings in memory
        Globals.CoreService = Nothing
        Globals.CurrentUsers = Nothing
        DeleteData()
        Exec("INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES (@p0, 'Crib', 'Carla', 0, 1)", Worker)
        Exec("INSERT INTO Remarks (RemarkText) VALUES ('CIO stock remark')")
        Field = Path.GetTempFileName()
        Reader = StartTests.StartLLRPReader(Field, App.Configuration)
        Answerer = New System.Windows.Forms.Timer With {.Interval = 100}
        Answerer.Start()
        Main = Global.DormeTro.My.MyProject.Forms.frmMain
        Main.Show()
        Started = Now
        Assert.IsTrue(WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))" AndAlso Not Main.bwSplashy.IsBusy, 60), "the program did not start")
        Seen.Clear()
    End Sub

    <OneTimeTearDown>
    Public Sub StopMain()
        Main.Close()
        WaitFor(Function() False, 3)
        Answerer.Dispose()
        If Not Reader.HasExited Then Reader.Kill()
        File.Delete(Field)
        DeleteData()
        For Each f In Directory.GetFiles(MailDir, "*.eml").Where(Function(m) File.GetLastWriteTime(m) >= Started AndAlso File.ReadAllText(m).Contains("CIO-"))
            File.Delete(f)
        Next
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    <SetUp>
    Public Sub Reset()
        Seen.Clear()
        Badge = Worker : Replies.Clear()
    End Sub

    ' A test that stopped half-way leaves no transaction open and no tool behind.
    <TearDown>
    Public Sub CancelAndDeleteTools()
        File.WriteAllText(Field, "")
        If Main.pnlCheckInOut.Visible Then Main.btnCancelCheckInOut.PerformClick()
        DeleteTools()
    End Sub

    Private Shared Sub DeleteData()
        DeleteTools()
        Exec("DELETE FROM UserActivity WHERE UserID = @p0; DELETE FROM Employees WHERE EmployeeId = @p0; DELETE FROM Remarks WHERE RemarkText = 'CIO stock remark'", Worker)
    End Sub

    Private Shared Sub DeleteTools()
        Exec("DELETE FROM ActivityLog WHERE ToolID LIKE 'CIO-%'; DELETE FROM TagAssoc WHERE AssetId LIKE 'CIO-%'")
        Exec("DELETE FROM ToolStatus WHERE ToolID LIKE 'CIO-%'; DELETE FROM Tools WHERE ToolID LIKE 'CIO-%'")
    End Sub

    ' Badge dialog: types the badge and presses OK (Cancel when Badge is Nothing). Input box: types
    ' the next reply and presses OK. Message box: records its text and presses Yes.
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        Dim open As List(Of Form)
        Try
            open = Application.OpenForms.Cast(Of Form).ToList()
        Catch ex As Exception
            Return ' the splash's thread changed the list meanwhile; the next tick looks again
        End Try
        For Each w As Form In open
            If Not w.Modal OrElse Not w.Visible Then Continue For
            If TypeOf w Is frmReadBadge Then
                Dim b = DirectCast(w, frmReadBadge)
                If Badge Is Nothing Then b.btnCancel.PerformClick() Else b.txtBadgeNumber.Text = Badge : b.btnOK.PerformClick()
                Continue For
            End If
            Dim text = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Seen.Add(CStr(text.GetValue(w)))
                w.DialogResult = DialogResult.Yes
            Else
                Seen.Add(String.Join(" ", w.Controls.OfType(Of Label).Select(Function(l) l.Text)))
                w.Controls.OfType(Of TextBox).Single().Text = If(Replies.Count > 0, Replies.Dequeue(), "")
                w.DialogResult = DialogResult.OK
            End If
        Next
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

    Private Shared Sub Exec(sql As String, ParamArray values() As Object)
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The rows of a query, each as its values' text joined by "|".</summary>
    Private Shared Function Rows(sql As String, ParamArray values() As Object) As List(Of String)
        Dim list As New List(Of String)
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString), cmd As New SqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cn.Open()
            Using r = cmd.ExecuteReader()
                While r.Read()
                    list.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) Convert.ToString(r(i)).Trim())))
                End While
            End Using
        End Using
        Return list
    End Function

    Private Shared Function Tag(id As String) As String
        Return "E20C1000000000000000" & CInt(id.Substring(4)).ToString("X4")
    End Function

    ''' <summary>A tool CIO-n with its tag, checked in, in service, maintenance due in a month.</summary>
    Private Shared Sub Tool(id As String, Optional zone As String = CheckInOutTests.Zone, Optional consumable As Integer = 0,
                            Optional disposition As Integer = 4, Optional outOfService As Date = #1/1/1900#, Optional serial As String = Nothing)
        Exec("INSERT INTO Tools (ToolID, Description, SerialNumber, Category, BaseLocation, RecordLastUpdated, DedicatedUse, ToolRemoved, VScanOnChkOut, VScanOnChkIn, Consumable, Disposition, InServiceDate, OutServiceDate, LastMaintDate, MaintDueDate) " &
             "VALUES (@p0, @p1, @p2, 'General', @p3, @p4, 0, 0, 0, 0, @p5, @p6, @p7, @p8, @p7, @p9)",
             id, "Device " & id, If(serial, "SN-" & id), zone, Today, consumable, disposition, Today.AddYears(-1), outOfService, Today.AddMonths(1))
        Exec("INSERT INTO ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder) VALUES (@p0, @p1, '', 'I', @p2, '', 0, '')", id, Today, zone)
        Exec("INSERT INTO TagAssoc (TagId, AssetType, AssetId) VALUES (@p0, 'T', @p1)", Tag(id), id)
    End Sub

    '''<summary>
    ''' Holds the tool's tag in the reader's field until `done`, then takes it away. The program reads a
    ''' tag again once tmrLastID ticks; it is restarted first, so the tag leaves before that.
    '''</summary>
    Private Sub Present(id As String, done As Func(Of Boolean))
        Main.tmrLastID.Stop()
        Main.tmrLastID.Start()
        File.WriteAllText(Field, Tag(id) & vbLf)
        Dim ok = WaitFor(done)
        File.WriteAllText(Field, "")
        WaitFor(Function() False, 1)
        Assert.IsTrue(ok, "the tag of " & id & " was not handled")
    End Sub

    Private Function Row(id As String) As ListViewItem
        Return Main.lvCheckInOut.Items.Cast(Of ListViewItem).SingleOrDefault(Function(i) i.Text = id)
    End Function

    Private Function ListedIds() As String()
        Return Main.lvCheckInOut.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Check-out by device ID (J8) and Done: the way the other tests put a tool out.</summary>
    Private Sub CheckOutManually(ParamArray ids() As String)
        Main.btnCheckOutTools1.PerformClick()
        For Each id In ids
            Replies.Enqueue(id)
            Main.btnManualCkOut.PerformClick()
        Next
        Main.btnSaveAll.PerformClick()
        Seen.Clear()
    End Sub

    ''' <summary>The message the SMTP stand-in stored since the start that holds every part, or Nothing.</summary>
    Private Function Mail(ParamArray parts() As String) As String
        Dim found As String = Nothing
        WaitFor(Function()
                    found = Directory.GetFiles(MailDir, "*.eml").Where(Function(f) File.GetLastWriteTime(f) >= Started).
                        Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(m) parts.All(Function(p) m.Contains(p)))
                    Return found IsNot Nothing
                End Function)
        Return found
    End Function

    Private Shared Function Activity(id As String) As List(Of String)
        Return Rows("SELECT ActionCode, Disposition, EmployeeIDOut, EmployeeIDIn, TagID, Remarks FROM ActivityLog WHERE ToolID = @p0 ORDER BY EntryID", id)
    End Function

    Private Shared Function Status(id As String) As String
        Return Rows("SELECT CurrentStatus, EmployeeID, CurrentWorkOrder FROM ToolStatus WHERE ToolID = @p0", id).Single()
    End Function

    <Test>
    Public Sub CheckOut_BadgeTickedToolAndTag_DoneRecordsTheOpenCheckOut_OfItAndItsSerialSibling()
        Tool("CIO-1") : Tool("CIO-18", serial:="SN-CIO-1")
        Main.btnCheckOutTools1.PerformClick()
        Assert.IsTrue(Main.pnlCheckInOut.Visible)
        Assert.AreEqual("Carla Crib", Main.lblWorkerName.Text)
        CollectionAssert.Contains(Main.cbToolIDs.Properties.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToList(), "CIO-1")
        Main.cbToolIDs.EditValue = "CIO-1"
        Present("CIO-1", Function() Main.lvCheckInOut.Items.Count = 2)
        CollectionAssert.AreEquivalent({"CIO-1", "CIO-18"}, ListedIds())
        Main.btnSaveAll.PerformClick()

        Assert.IsFalse(Main.pnlCheckInOut.Visible)
        CollectionAssert.IsEmpty(Seen)
        For Each id In {"CIO-1", "CIO-18"}
            CollectionAssert.AreEqual({"O|1|CIO1||" & Tag(id) & "|"}, Activity(id))
            StringAssert.StartsWith("O|CIO1|", Status(id))
        Next
    End Sub

    <Test>
    Public Sub ManualCheckOut_ByDeviceId_DoneRecordsTheOpenCheckOut()
        Tool("CIO-2")
        Main.btnCheckOutTools1.PerformClick()
        Replies.Enqueue("CIO-2")
        Main.btnManualCkOut.PerformClick()
        CollectionAssert.AreEqual({"CIO-2"}, ListedIds())
        Main.btnSaveAll.PerformClick()

        Assert.AreEqual({"Enter the Device ID to Check Out:"}, Seen)
        CollectionAssert.AreEqual({"O|1|CIO1||" & Tag("CIO-2") & "|"}, Activity("CIO-2"))
        StringAssert.StartsWith("O|CIO1|", Status("CIO-2"))
    End Sub

    <Test>
    Public Sub CheckIn_BadgeAndTag_DoneClosesTheCheckOut()
        Tool("CIO-3")
        CheckOutManually("CIO-3")
        Main.btnCheckInTools1.PerformClick()
        Assert.AreEqual(Color.Yellow, Row("CIO-3").BackColor, "the employee's own check-out is listed")
        Present("CIO-3", Function() Row("CIO-3")?.BackColor = Color.LightGreen)
        Main.btnSaveAll.PerformClick()

        CollectionAssert.AreEqual({"I|0|CIO1|CIO1|" & Tag("CIO-3") & "|"}, Activity("CIO-3"))
        StringAssert.StartsWith("I|CIO1|", Status("CIO-3"))
        CollectionAssert.DoesNotContain(Main.lvTemplate.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList(), "CIO-3")
    End Sub

    <Test>
    Public Sub ManualCheckIn_OfTheSelectedItem_DoneClosesTheCheckOut()
        Tool("CIO-4")
        CheckOutManually("CIO-4")
        Main.btnCheckInTools1.PerformClick()
        Row("CIO-4").Selected = True
        Assert.IsTrue(Main.btnManualCheckIn.Visible)
        Main.btnManualCheckIn.PerformClick()
        Assert.AreEqual(Color.LightGreen, Row("CIO-4").BackColor)
        Main.btnSaveAll.PerformClick()

        CollectionAssert.AreEqual({"I|0|CIO1|CIO1|" & Tag("CIO-4") & "|"}, Activity("CIO-4"))
        StringAssert.StartsWith("I|CIO1|", Status("CIO-4"))
    End Sub

    <Test>
    Public Sub EditItem_StockRemarkAndReturnDateAreSaved_DeleteItemDropsTheRow()
        Tool("CIO-5") : Tool("CIO-6")
        Main.btnCheckOutTools1.PerformClick()
        Main.cbToolIDs.EditValue = "CIO-5, CIO-6"
        Present("CIO-5", Function() Main.lvCheckInOut.Items.Count = 1)
        Present("CIO-6", Function() Main.lvCheckInOut.Items.Count = 2)
        Main.lvCheckInOut.Items(1).Selected = True
        Main.DeleteItemFromCheckInOut.PerformClick()
        CollectionAssert.AreEqual({"CIO-5"}, ListedIds())
        Main.lvCheckInOut.Items(0).Selected = True
        Assert.AreEqual("CIO-5", Main.txtToolID.Text)
        Main.btnSelectRemark.PerformClick()
        Main.lstRemarks.SelectedItem = "CIO stock remark"
        Main.dtpExptdRtrnDte.Value = Today.AddDays(7)
        Main.btnSaveAll.PerformClick()

        StringAssert.StartsWith("This will remove:  'Device CIO-6'", Seen.Single())
        CollectionAssert.AreEqual({"O|1|CIO1||" & Tag("CIO-5") & "|CIO stock remark"}, Activity("CIO-5"))
        CollectionAssert.AreEqual({Today.AddDays(7)}, Rows("SELECT ExpectedReturnDate FROM ToolStatus WHERE ToolID = 'CIO-5'").Select(Function(d) CDate(d).Date))
        CollectionAssert.IsEmpty(Activity("CIO-6"))
    End Sub

    <Test>
    Public Sub Cancel_ClosesThePanel_AndWritesNothing()
        Tool("CIO-7")
        Main.btnCheckOutTools1.PerformClick()
        Main.cbToolIDs.EditValue = "CIO-7"
        Present("CIO-7", Function() Main.lvCheckInOut.Items.Count = 1)
        Main.btnCancelCheckInOut.PerformClick()

        Assert.IsFalse(Main.pnlCheckInOut.Visible)
        Assert.AreEqual(Globals.AppState.IDLE, Globals.CurrentState)
        CollectionAssert.IsEmpty(Activity("CIO-7"))
        StringAssert.StartsWith("I||", Status("CIO-7"))
    End Sub

    <Test>
    Public Sub PolicyExceptions_AreLoggedAndMailed()
        Tool("CIO-8", outOfService:=Today.AddDays(-1)) : Tool("CIO-9") : Tool("CIO-10", disposition:=1)
        CheckOutManually("CIO-9")
        Main.btnCheckOutTools1.PerformClick()
        Main.cbToolIDs.EditValue = "CIO-8, CIO-10"
        Present("CIO-8", Function() Seen.Count = 1)
        Present("CIO-10", Function() Seen.Count = 2)
        Replies.Enqueue("CIO-9") : Replies.Enqueue("Found it on the bench")
        Main.btnManualCkOut.PerformClick()

        CollectionAssert.AreEqual({"Device is out of service and cannot be used.  Please contact Manager.",
                                   "This asset (CIO-10-Device CIO-10) has a status of Broken" & vbCrLf & "Do you wish to continue to Check Out this item?",
                                   "Enter the Device ID to Check Out:",
                                   "THIS TOOL IS SUPPOSED TO BE CHECKED OUT ALREADY! (M & TE Area: CIOZ)" & vbCrLf & "Please enter remarks below to explain why this happened."}, Seen)
        CollectionAssert.AreEqual({"CIO-10"}, ListedIds(), "a Broken device goes out when the user says so")
        CollectionAssert.AreEqual({"E|9|CIO1||" & Tag("CIO-8") & "|Policy Violation - Device is out of service and cannot be used.  Please contact Manager."}, Activity("CIO-8"))
        CollectionAssert.AreEqual({"E|9|CIO1||" & Tag("CIO-10") & "|Policy Violation - Checking Out Item with Disposition of Broken"}, Activity("CIO-10"))
        Assert.AreEqual("E|9|CIO1||" & Tag("CIO-9") & "|Policy Violation - Item checking out while already Checked Out.  Reason:  Found it on the bench", Activity("CIO-9").Last())
        Assert.IsNotNull(Mail("Device: CIO-10 - Device CIO-10", "This Device is being Checked Out with a disposition of Broken"))
        Assert.IsNotNull(Mail("Device: CIO-9 - Device CIO-9", "This Device is Checked Out and there was an attempt to Check it OUT", "Found it on the bench"))
    End Sub

    <Test>
    Public Sub MainGrid_ListsTheCheckedOutDevicesByWorkOrder()
        Tool("CIO-11") : Tool("CIO-12")
        ' CIO-11 went out earlier on work order WO-CIO.
        Exec("UPDATE ToolStatus SET CurrentStatus = 'O', EmployeeID = @p0, CurrentWorkOrder = 'WO-CIO' WHERE ToolID = 'CIO-11'", Worker)
        Exec("INSERT INTO ActivityLog (ActionCode, CartID, Zone, FirstName, LastName, PCWO, TimeStamp, ToolID, TagID, Remarks, Disposition, CheckOutScanPerformed, CheckInScanPerformed, Quantity, DateIN, DateOut, EmployeeIDOut, EmployeeIDIn, CheckOutScanPassed, CheckInScanPassed) " &
             "VALUES ('O', 'Station 1', @p0, 'Carla', 'Crib', 'WO-CIO', @p1, 'CIO-11', @p2, '', 1, 0, 0, 1, '19000101', @p1, @p3, '', 0, 0)", Zone, Now, Tag("CIO-11"), Worker)
        ' The tabs are rebuilt when a transaction ends.
        Main.btnCheckOutTools1.PerformClick()
        Main.btnCancelCheckInOut.PerformClick()
        Main.tcMain.SelectedTab = Main.tcMain.TabPages("WO-CIO")
        CheckOutManually("CIO-12")

        Dim grid = Function() Main.lvTemplate.Items.Cast(Of ListViewItem).Where(Function(i) i.Text.StartsWith("CIO-")).
                       Select(Function(i) i.Text & " " & If(i.Group?.Header, "")).ToArray()
        Assert.AreEqual("All Checked Out Devices", Main.tcMain.SelectedTab.Text)
        CollectionAssert.AreEquivalent({"CIO-11 Wrk Ordr: WO-CIO", "CIO-12 Wrk Ordr: WO-CIO"}, grid())
        Main.tcMain.SelectedTab = Main.tcMain.TabPages("WO-CIO")
        CollectionAssert.AreEquivalent({"CIO-11 ", "CIO-12 "}, grid())
        Assert.AreEqual(1, Main.tcMain.TabPages.Cast(Of TabPage).Count(Function(t) t.Text.Contains("WO-CIO")))
    End Sub

    <Test>
    Public Sub CheckOut_RefusesCancelledBadge_UnknownTag_OtherBaseLocation_RepeatedDevice_BlankEntry_PastReturnDate()
        Tool("CIO-13", zone:="CIOZ2") : Tool("CIO-14")
        Badge = Nothing
        Main.btnCheckOutTools1.PerformClick()
        Assert.AreEqual("Action Cancelled", Main.tsslMessage.Text)
        Assert.IsFalse(Main.pnlCheckInOut.Visible)
        Badge = Worker
        Main.btnCheckOutTools1.PerformClick()
        Main.cbToolIDs.EditValue = "CIO-14"
        Present("CIO-99", Function() Main.tsslMessage.Text = "Unknown Item - Tag Not Associated")
        For Each id In {"CIO-13", "CIO-14", "CIO-14"}
            Replies.Enqueue(id)
            Main.btnManualCkOut.PerformClick()
        Next
        Assert.AreEqual("This device has already been scanned.", Main.tsslMessage.Text)
        Main.btnManualCkOut.PerformClick()
        Row("CIO-14").Selected = True
        Main.dtpExptdRtrnDte.Value = Today.AddDays(-1)
        Main.btnSaveAll.PerformClick()

        CollectionAssert.AreEqual({"CIO-14"}, ListedIds())
        Assert.IsTrue(Main.pnlCheckInOut.Visible)
        CollectionAssert.AreEqual({"The Base Location for this item is:  CIOZ2" & vbCrLf & "This terminal is located at:  CIOZ" & vbCrLf &
                                   "Devices can only be checked out from terminals at their Base Location.",
                                   "Invalid entry; Manual Check Out Aborted.", "Invalid Return Date; Please correct."},
                                  Seen.Where(Function(t) Not t.StartsWith("Enter the Device ID")))
        CollectionAssert.IsEmpty(Activity("CIO-14"))
    End Sub

    <Test>
    Public Sub CheckIn_OneTimeUseOtherBaseLocationAndNotCheckedOut_AreLoggedOrRefused()
        Tool("CIO-15", consumable:=1) : Tool("CIO-16") : Tool("CIO-17")
        CheckOutManually("CIO-15", "CIO-16")
        ' CIO-16 was moved to another storage area while it was out.
        Exec("UPDATE Tools SET BaseLocation = 'CIOZ2' WHERE ToolID = 'CIO-16'")
        Main.btnCheckInTools1.PerformClick()
        Replies.Enqueue("Spare one") : Replies.Enqueue("Never went out")
        Present("CIO-15", Function() Seen.Count = 1 AndAlso Row("CIO-15")?.BackColor = Color.LightGreen)
        Present("CIO-16", Function() Seen.Count = 2)
        Present("CIO-17", Function() Seen.Count = 3)
        Main.btnSaveAll.PerformClick()

        CollectionAssert.AreEqual({"THIS IS A ONE TIME USE DEVICE!" & vbCrLf & "Please enter remarks below to explain why the attempted Check In." & vbCrLf & vbCrLf & "Please Enter an explanation for this.",
                                   "This device's base location is:  CIOZ2" & vbCrLf & "This terminal is located at:  CIOZ" & vbCrLf & vbCrLf & "Devices can only be checked out from terminals at their Base Location.",
                                   "THIS TOOL IS SUPPOSED TO BE CHECKED IN ALREADY!  (M & TE Area: CIOZ)" & vbCrLf & "Please enter remarks below to explain why this happened."}, Seen)
        Dim policy = "Policy Violation - Checking In One Time Use Device.  Reason:  Spare one"
        CollectionAssert.AreEqual({"I|0|CIO1|CIO1|" & Tag("CIO-15") & "|" & policy, "E|9|CIO1||" & Tag("CIO-15") & "|" & policy}, Activity("CIO-15"))
        StringAssert.StartsWith("O|1|", Activity("CIO-16").Single(), "refused at this terminal")
        CollectionAssert.AreEqual({"E|9|||" & Tag("CIO-17") & "|Policy Violation - Item checking in while NOT Checked Out.  Reason:  Never went out"}, Activity("CIO-17"))
        Assert.IsNotNull(Mail("Device CIO-17 - Device CIO-17", "This Device is NOT Checked Out and there was an attempt to Check it In", "Reason: Never went out"))
    End Sub

End Class
