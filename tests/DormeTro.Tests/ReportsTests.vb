Imports System.Threading
Imports NUnit.Framework
Imports DevExpress.XtraReports.UI
Imports DormeTro

''' <summary>
''' Reports (Menu ▸ Reports): each frmDXReports button opens its form, the form's own button
''' fills dsReports through the table adapters from the SQL Server stand-in, and the preview shows
''' the rows. A timer closes each modal window it finds; XtraReport.LastPreview keeps what the preview showed.
''' Only the rows this fixture inserts are checked (zones RPTZ1/RPTZ2, devices RPT-*).
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class ReportsTests

    Private Reports As frmDXReports
    Private SavedCoreService As TorsaTiaCoreService
    Private ReadOnly Seen As New List(Of String)
    Private Shared ReadOnly Today As Date = Date.Today

    <OneTimeSetUp>
    Public Sub InsertData()
        SavedCoreService = Globals.CoreService
        With App.Configuration
            ' Builds a core service from the configured server, database, user and password, so
            ' the table adapters read the same database that the rows below are inserted into.
            Globals.CoreService = New TorsaTiaCoreService(.DBServerName, .DBName, .DBUserID, .DBPassWord)
        End With
        ' Clears leftovers of an earlier run first, because the inserts below would otherwise
        ' collide with or duplicate rows that are still there.
        DeleteData()
        ' RPTZ1 will hold RPT-1 and RPT-2, and RPTZ2 will hold RPT-3. The location filters of the
        ' report forms select by these zones.
        Exec("INSERT INTO Zones (Zone, Active) VALUES ('RPTZ1', 1); INSERT INTO Zones (Zone, Active) VALUES ('RPTZ2', 1)")
        ' RPT-1 and RPT-3 are RPTType and RPT-2 is RPTType2, so the case with RPTZ2 and RPTType2
        ' matches no device.
        Exec("INSERT INTO DeviceTypes (DeviceType, Active) VALUES ('RPTType', 1); INSERT INTO DeviceTypes (DeviceType, Active) VALUES ('RPTType2', 1)")
        ' R901 is Ann Smith, whose name the checked-out report shows as "Ann Smith".
        Exec("INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES ('R901', 'Smith', 'Ann', 0, 1)")
        ' R902 is Bob Jones. The employee combo lists him as "Bob Jones (R902)", and his activity
        ' covers RPT-3's check-out and RPT-2's 'E' row.
        Exec("INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES ('R902', 'Jones', 'Bob', 0, 1)")
        ' RPT-1 is out with Ann, RPT-2 is a consumable, RPT-3 is in the other zone; maintenance is due
        ' in 10, 60 and 5 days. RPT-1 was out once before and returned (check-in turns 'O' into 'I').
        Tool("RPT-1", "RPTZ1", "RPTType", 0, 10, "O", "R901")
        ' Consumable is 1 here only, and the "Not Returned" filter in RPTZ1 picks this device
        ' alone. Its due date, 60 days on, lies past the thirty-day maintenance window.
        Tool("RPT-2", "RPTZ1", "RPTType2", 1, 60, "I", "")
        ' Due in 5 days and checked in, so in the "All" maintenance case it comes before RPT-1,
        ' which is due in 10 days.
        Tool("RPT-3", "RPTZ2", "RPTType", 0, 5, "I", "")
        ' Tag E2RPT1 is linked to RPT-1 as asset type 'T'. DeleteData removes the link by its
        ' AssetId.
        Exec("INSERT INTO TagAssoc (TagId, AssetType, AssetId) VALUES ('E2RPT1', 'T', 'RPT-1')")
        ' Yesterday at 09:00, inside the activity report's default week. With the older row below,
        ' RPT-1 has two activity rows, and the usage summary counts them as 2.
        Activity("O", "RPT-1", "RPTZ1", "R901", "Ann", "Smith", Today.AddDays(-1).AddHours(9), 1)
        ' Thirty days back, outside the default week, so the plain activity report lists RPT-1
        ' exactly once.
        Activity("I", "RPT-1", "RPTZ1", "R901", "Ann", "Smith", Today.AddDays(-30), 0)
        ' RPT-3's check-out two days ago by Bob. It puts RPT-3 in his activity and in the usage
        ' summary.
        Activity("O", "RPT-3", "RPTZ2", "R902", "Bob", "Jones", Today.AddDays(-2).AddHours(8), 0)
        ' Action 'E' on RPT-2 is the only row that the exception activity report and the
        ' unfiltered alarm report are expected to show.
        Activity("E", "RPT-2", "RPTZ1", "R902", "Bob", "Jones", Today.AddDays(-1).AddHours(11), 9)
        ' The only 'S' row, in RPTZ2. The repair/maintenance report for RPTZ2 shows just this row,
        ' and the alarm report for RPTZ2 finds nothing.
        Activity("S", "RPT-3", "RPTZ2", "R901", "Ann", "Smith", Today.AddDays(-3), 8)
        ' Yesterday's inventory of RPTZ1 by R901. Its date is passed as a parameter, like the
        ' other date values.
        Exec("INSERT INTO InventoryMaster (InventoryID, InventoryDate, InventoriedBy, Location) VALUES ('RPTINV-1', @p0, 'R901', 'RPTZ1')", Today.AddDays(-1))
        ' The inventories test expects RPT-2 to be the only ItemID previewed for RPTINV-1.
        Exec("INSERT INTO InventoryDetail (TagID, InventoryID, ItemID) VALUES ('', 'RPTINV-1', 'RPT-2')")
    End Sub

    <OneTimeTearDown>
    Public Sub DeleteDataAndRestore()
        ' Removes the fixture's rows, then restores the core service saved in InsertData.
        DeleteData()
        Globals.CoreService = SavedCoreService
    End Sub

    ''' <summary>
    ''' Rows that refer to others go first: inventory detail before its master, and activity, tag
    ''' links and status before tools. Employees, types and zones go last. Every delete matches only
    ''' the fixture's ids and prefixes.
    ''' </summary>
    Private Shared Sub DeleteData()
        Exec("DELETE FROM InventoryDetail WHERE InventoryID = 'RPTINV-1'; DELETE FROM InventoryMaster WHERE InventoryID = 'RPTINV-1'")
        Exec("DELETE FROM ActivityLog WHERE ToolID LIKE 'RPT-%'; DELETE FROM TagAssoc WHERE AssetId LIKE 'RPT-%'")
        Exec("DELETE FROM ToolStatus WHERE ToolID LIKE 'RPT-%'; DELETE FROM Tools WHERE ToolID LIKE 'RPT-%'")
        Exec("DELETE FROM Employees WHERE EmployeeId IN ('R901', 'R902'); DELETE FROM DeviceTypes WHERE DeviceType LIKE 'RPTType%'; DELETE FROM Zones WHERE Zone LIKE 'RPTZ%'")
    End Sub

    ''' <summary>
    ''' Inserts a device and its status row. Last maintenance is 100 days ago, and MaintDueDate is
    ''' noon on Today plus dueInDays. With 10, for example, the current-inventory report shows
    ''' Today.AddDays(10) as MM/dd/yyyy.
    ''' </summary>
    Private Shared Sub Tool(id As String, zone As String, type As String, consumable As Integer, dueInDays As Integer, status As String, employee As String)
        Exec("INSERT INTO Tools (ToolID, Description, Category, BaseLocation, RecordLastUpdated, DedicatedUse, ToolRemoved, VScanOnChkOut, VScanOnChkIn, Consumable, Disposition, LastMaintDate, MaintDueDate) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, 0, 0, 0, 0, @p5, 4, @p6, @p7)", id, "Device " & id, type, zone, Today, consumable, Today.AddDays(-100), Today.AddDays(dueInDays).AddHours(12))
        ' Status rows are stamped yesterday at 09:00. The employee is empty for devices that are
        ' in.
        Exec("INSERT INTO ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder) VALUES (@p0, @p1, @p2, @p3, @p4, '', 0, '')",
             id, Today.AddDays(-1).AddHours(9), employee, status, zone)
    End Sub

    Private Shared Sub Activity(code As String, tool As String, zone As String, emp As String, first As String, last As String, dateOut As Date, disposition As Integer)
        Exec("INSERT INTO ActivityLog (ActionCode, CartID, Zone, FirstName, LastName, PCWO, TimeStamp, ToolID, TagID, Remarks, Disposition, CheckOutScanPerformed, CheckInScanPerformed, Quantity, DateIN, DateOut, EmployeeIDOut, EmployeeIDIn, CheckOutScanPassed, CheckInScanPassed) " &
             "VALUES (@p0, 'Station 1', @p1, @p2, @p3, '-1', @p4, @p5, 'E2RPT', '', @p6, 0, 0, 1, @p7, @p4, @p8, '', 0, 0)",
             code, zone, first, last, dateOut, tool, disposition, New Date(1900, 1, 1), emp)
    End Sub

    <SetUp>
    Public Sub OpenReports()
        ' Seen is kept per test, so each test compares only the windows its own click opened.
        Seen.Clear()
        Reports = New frmDXReports()
        Reports.Show()
        ' Lets the form finish loading and painting before a test clicks its buttons.
        Application.DoEvents()
    End Sub

    <TearDown>
    Public Sub CloseReports()
        Reports.Dispose()
    End Sub

    ''' <summary>
    ''' Searches nested containers by name. Single throws when there is no match or more than one,
    ''' so a renamed control fails the test at once.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Clicks a Reports button; `use` gets the report form it opens (its caption goes to Seen), which
    ''' is closed afterwards. The preview and message boxes on the way are recorded by caption and closed.
    ''' </summary>
    Private Sub Run(button As String, Optional use As Action(Of Form) = Nothing)
        ' A Windows Forms timer ticks through this STA thread's message loop, and that loop also
        ' runs inside each modal dialog. So ticks reach the windows opened by the click below.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' Copied to a list first, because Close changes OpenForms during the loop.
                For Each w In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                    ' The preview and message boxes are recorded and closed at once. Report forms
                    ' are handled once each, keyed by caption.
                    If Not w.Name.StartsWith("frmRpt") Then
                        Seen.Add(w.Text)
                        w.Close()
                    ElseIf Not Seen.Contains(w.Text) Then
                        Seen.Add(w.Text)
                        ' Run after this tick returns, so the timer goes on ticking in the preview's loop.
                        w.BeginInvoke(Sub()
                                          use?.Invoke(w)
                                          w.Close()
                                      End Sub)
                    End If
                Next
            End Sub
        timer.Start()
        ' PerformClick returns only after every modal loop it opened has ended, so Seen and
        ' LastPreview are complete when it returns.
        Ctl(Of Button)(Reports, button).PerformClick()
        ' Stops the timer so no tick reaches a later test's windows.
        timer.Dispose()
    End Sub

    ''' <summary>Through a Reports button: sets the form's lists (name, item, …) and clicks `create`.</summary>
    Private Sub Report(button As String, create As String, ParamArray choices() As String)
        Run(button, Sub(f)
                        ' The choices come as name/value pairs. For example, "cboBaseLocation",
                        ' "RPTZ1" sets that combo's item to RPTZ1, and then the next pair is read.
                        For i = 0 To choices.Length - 1 Step 2
                            Ctl(Of ComboBox)(f, choices(i)).SelectedItem = choices(i + 1)
                        Next
                        Ctl(Of Button)(f, create).PerformClick()
                    End Sub)
    End Sub

    ''' <summary>The previewed values of a column in the rows of this fixture's devices.</summary>
    Private Shared Function Ours(column As String, Optional idColumn As String = "ToolID") As String()
        Dim p = XtraReport.LastPreview
        Dim ids = p.ColumnValues(idColumn)
        ' Value i is kept when row i's id starts with "RPT-", so rows already in the database do
        ' not disturb the checks. The previewed order is kept.
        Return p.ColumnValues(column).Where(Function(v, i) ids(i).StartsWith("RPT-")).ToArray()
    End Function

    Private Shared Function Cell(id As String, column As String, Optional idColumn As String = "ToolID") As String
        Dim p = XtraReport.LastPreview
        ' The row is found by the first position of id in the id column, and the cell by the
        ' column's index among the column names.
        Return p.Rows(Array.IndexOf(p.ColumnValues(idColumn), id))(p.Columns.IndexOf(column))
    End Function

    <Test>
    Public Sub CurrentInventory_PreviewsEveryDeviceWithStatusAndDueDate()
        ' Without choices the form's default selections are used.
        Report("btnCurrentInventory", "btnGenerate")
        CollectionAssert.AreEqual({"Current Inventory Report", "Print Preview"}, Seen)
        Assert.AreEqual("Current Inventory Report", XtraReport.LastPreview.Titles(0))
        ' This report's id column is spelled ToolId, so it is named explicitly.
        CollectionAssert.AreEqual({"RPT-1", "RPT-2", "RPT-3"}, Ours("ToolId", "ToolId"))
        Assert.AreEqual("O", Cell("RPT-1", "CurrentStatus", "ToolId"))
        ' The due time is noon, but the report shows the date only.
        Assert.AreEqual(Today.AddDays(10).ToString("MM/dd/yyyy"), Cell("RPT-1", "MaintDueDate", "ToolId"))
    End Sub

    <TestCase("RPTZ1", "All Device Types", "All Devices", "RPT-1,RPT-2")>
    <TestCase("All Locations", "RPTType", "All Devices", "RPT-1,RPT-3")>
    <TestCase("RPTZ1", "All Device Types", "Not Returned", "RPT-2")>
    <TestCase("RPTZ1", "All Device Types", "Returned", "RPT-1")>
    <TestCase("RPTZ2", "RPTType2", "All Devices", "")>
    Public Sub CurrentInventory_Filters_SelectTheirDevices(zone As String, type As String, consumable As String, expected As String)
        ' The zone, type and consumable combos are set in order. An empty expected value splits,
        ' with RemoveEmptyEntries, into no ids.
        Report("btnCurrentInventory", "btnGenerate", "cboBaseLocation", zone, "cboDeviceType", type, "cboConsumable", consumable)
        CollectionAssert.AreEqual(expected.Split({","c}, StringSplitOptions.RemoveEmptyEntries), Ours("ToolId", "ToolId"))
    End Sub

    <Test>
    Public Sub CheckedInDevices_PreviewsOnlyDevicesIn()
        Report("btnCheckedInDevices", "btnGenerate")
        ' The form caption differs from the report title shown in the preview.
        CollectionAssert.AreEqual({"Check In Devices", "Print Preview"}, Seen)
        Assert.AreEqual("Checked In Device Report", XtraReport.LastPreview.Titles(0))
        ' RPT-1 is left out because its status is 'O'.
        CollectionAssert.AreEqual({"RPT-2", "RPT-3"}, Ours("ToolId", "ToolId"))
    End Sub

    <Test>
    Public Sub CheckedOutDevices_PreviewsWhenAndByWhomEachWasTaken()
        Report("btnCheckedOutDevices", "btnGenerate")
        Dim p = XtraReport.LastPreview
        ' Keeps the titles starting with "Check": the report title and two column headings.
        CollectionAssert.AreEqual({"Checked Out Device Report", "Check Out Date", "Checked Out By"}, p.Titles.Where(Function(t) t.StartsWith("Check")))
        CollectionAssert.AreEqual({"RPT-1"}, Ours("ToolId", "ToolId"))
        ' Yesterday, the date of RPT-1's status row and its latest check-out.
        Assert.AreEqual(Today.AddDays(-1).ToString("MM/dd/yyyy"), Cell("RPT-1", "TimeStamp", "ToolId"))
        Assert.AreEqual("Ann Smith", Cell("RPT-1", "Name", "ToolId"))
    End Sub

    <TestCase(False, "RPT-1,RPT-2,RPT-3")>
    <TestCase(True, "RPT-2")>
    Public Sub DeviceActivity_LastWeek_PreviewsActivityOrExceptions(exceptions As Boolean, expected As String)
        ' This form is set through a checkbox, not combos, so Run is used directly.
        Run("btnActivityHistory", Sub(f)
                                      Ctl(Of CheckBox)(f, "chkExceptionActivity").Checked = exceptions
                                      Ctl(Of Button)(f, "btnCreateReport").PerformClick()
                                  End Sub)
        ' Distinct, because a device can have several activity rows. AreEquivalent ignores their
        ' order.
        CollectionAssert.AreEquivalent(expected.Split(","c), Ours("ToolID").Distinct())
        ' The check-out 30 days back is outside the default week.
        Assert.AreEqual(If(exceptions, 0, 1), Ours("ToolID").Count(Function(id) id = "RPT-1"))
    End Sub

    <TestCase("All Employees", "RPT-1,RPT-2,RPT-3")>
    <TestCase("Bob Jones (R902)", "RPT-2,RPT-3")>
    Public Sub ActivityByEmployee_PreviewsTheEmployeesActivity(employee As String, expected As String)
        ' The employee is chosen by the combo's item text, "First Last (ID)".
        Report("btnActivityByEmployee", "btnCreateReport", "cboEmployee", employee)
        CollectionAssert.AreEqual({"Activity By Employee", "Print Preview"}, Seen)
        Assert.AreEqual("Activity By Employee", XtraReport.LastPreview.Titles(0))
        CollectionAssert.AreEquivalent(expected.Split(","c), Ours("ToolID").Distinct())
    End Sub

    <Test>
    Public Sub AlarmReport_PreviewsTheExceptions_AndSaysSoWhenThereAreNone()
        Report("btnAlrmReport", "btnCreateReport")
        CollectionAssert.AreEqual({"Alarm Report", "Print Preview"}, Seen)
        CollectionAssert.AreEqual({"RPT-2"}, Ours("ToolID"))

        ' Cleared so the second run's window sequence is compared on its own.
        Seen.Clear()
        Report("btnAlrmReport", "btnCreateReport", "cboBaseLocation", "RPTZ2")
        ' With no exception rows in RPTZ2, a message box captioned "Reports" comes up instead of a
        ' preview.
        CollectionAssert.AreEqual({"Alarm Report", "Reports"}, Seen)
    End Sub

    <Test>
    Public Sub DeviceUsageSummary_CountsCheckOutsPerDevice()
        ' This button opens the preview without a report form in between, so no `use` action is
        ' given.
        Run("btnDeviceUsageSummary")
        CollectionAssert.AreEqual({"Print Preview"}, Seen)
        Assert.AreEqual("Device Usage Summary", XtraReport.LastPreview.Titles(0))
        ' RPT-2 is absent because its only activity is the 'E' row.
        CollectionAssert.AreEqual({"RPT-1", "RPT-3"}, Ours("ToolID"))
        Assert.AreEqual("2", Cell("RPT-1", "TimesCheckedOut"))
    End Sub

    <Test>
    Public Sub Inventories_PreviewsTheDevicesTheChosenInventoryMissed()
        Run("btnInventories", Sub(f)
                                  ' The combo is set by SelectedValue, the inventory id, rather
                                  ' than by its item text.
                                  Ctl(Of ComboBox)(f, "cboInventories").SelectedValue = "RPTINV-1"
                                  Ctl(Of Button)(f, "btnCreateReport").PerformClick()
                              End Sub)
        ' Inventory rows carry no ToolID, so their columns are read unfiltered.
        CollectionAssert.AreEqual({"RPTINV-1"}, XtraReport.LastPreview.ColumnValues("InventoryID"))
        CollectionAssert.AreEqual({"RPT-2"}, XtraReport.LastPreview.ColumnValues("ItemID"))
    End Sub

    <TestCase("All (Checked In & Out)", "RPT-3,RPT-1")>
    <TestCase("Checked In", "RPT-3")>
    <TestCase("Checked Out", "RPT-1")>
    Public Sub Maintenance_NextThirtyDays_PreviewsDueDevicesByStatus(status As String, expected As String)
        Report("btnMaintenance", "btnCreateReport", "cboToolStatus", status)
        ' The order matters: RPT-3, due in 5 days, comes before RPT-1, due in 10.
        CollectionAssert.AreEqual(expected.Split(","c), Ours("ToolId", "ToolId"))
    End Sub

    <Test>
    Public Sub RepairMaintenanceActivity_PreviewsSendsToRepair()
        Report("btnRprMaintActvty", "btnCreateReport", "cboBaseLocation", "RPTZ2")
        CollectionAssert.AreEqual({"Repair / Maintenance Activity", "Print Preview"}, Seen)
        ' RPT-3's check-out row is also in RPTZ2, but only its 'S' row is expected.
        CollectionAssert.AreEqual({"S"}, Ours("ActionCode"))
    End Sub

End Class
