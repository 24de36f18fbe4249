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
<TestFixture, Apartment(ApartmentState.STA)>
Public Class CheckInOutTests

    Private Const Zone As String = "CIOZ", Worker As String = "CIO1"
    Private Const MailDir As String = "/var/lib/smtp-standin/mail"
    Private Reader As Process
    Private Field As String
    Private Main As frmMain
    Private WithEvents Answerer As System.Windows.Forms.Timer
    Private ReadOnly Seen As New List(Of String)
    ' What the user answers: the badge typed in frmReadBadge, the text typed in an input box and
    ' the button pressed in a message box.
    Private Badge As String = Worker, Reply As String = "", Answer As DialogResult = DialogResult.Yes

    <OneTimeSetUp>
    Public Sub StartMain()
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
        App.Configuration.LastZone = Zone
        Globals.CoreService = Nothing
        Globals.CurrentUsers = Nothing
        Globals.CurrentPCWO = ""
        DeleteData()
        Exec("INSERT INTO Employees (EmployeeId, LastName, FirstName, EmployeeSecurity, Active) VALUES (@p0, 'Crib', 'Carla', 0, 1)", Worker)
        Field = Path.GetTempFileName()
        Reader = StartTests.StartLLRPReader(Field, App.Configuration)
        Answerer = New System.Windows.Forms.Timer With {.Interval = 100}
        Answerer.Start()
        Main = Global.DormeTro.My.MyProject.Forms.frmMain
        Main.Show()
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
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    <SetUp>
    Public Sub Reset()
        Seen.Clear()
        Badge = Worker : Reply = "" : Answer = DialogResult.Yes
    End Sub

    Private Shared Sub DeleteData()
        Exec("DELETE FROM ActivityLog WHERE ToolID LIKE 'CIO-%'; DELETE FROM TagAssoc WHERE AssetId LIKE 'CIO-%'")
        Exec("DELETE FROM ToolStatus WHERE ToolID LIKE 'CIO-%'; DELETE FROM Tools WHERE ToolID LIKE 'CIO-%'")
        Exec("DELETE FROM UserActivity WHERE UserID = @p0; DELETE FROM Employees WHERE EmployeeId = @p0", Worker)
    End Sub

    ' Badge dialog: types the badge and presses OK (Cancel when Badge is Nothing). Input box: types
    ' Reply and presses OK. Message box: records its text and presses Answer.
    Private Sub Answerer_Tick(sender As Object, e As EventArgs) Handles Answerer.Tick
        For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not w.Modal OrElse Not w.Visible Then Continue For
            If TypeOf w Is frmReadBadge Then
                Dim b = DirectCast(w, frmReadBadge)
                If Badge Is Nothing Then b.btnCancel.PerformClick() Else b.txtBadgeNumber.Text = Badge : b.btnOK.PerformClick()
                Continue For
            End If
            Dim text = w.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Seen.Add(CStr(text.GetValue(w)))
                w.DialogResult = Answer
            Else
                Seen.Add(String.Join(" ", w.Controls.OfType(Of Label).Select(Function(l) l.Text)))
                w.Controls.OfType(Of TextBox).Single().Text = Reply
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

    ''' <summary>Holds the tool's tag in the reader's field until `done`, then takes it away.</summary>
    Private Sub Present(id As String, done As Func(Of Boolean))
        File.WriteAllText(Field, Tag(id) & vbLf)
        Dim ok = WaitFor(done)
        File.WriteAllText(Field, "")
        WaitFor(Function() False, 1)
        Assert.IsTrue(ok, "the tag of " & id & " was not handled")
    End Sub

    Private Function ListedIds() As String()
        Return Main.lvCheckInOut.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Test>
    Public Sub CheckOut_BadgeTickedToolAndTag_DoneRecordsTheOpenCheckOut()
        Tool("CIO-1")
        Main.btnCheckOutTools1.PerformClick()
        Assert.IsTrue(Main.pnlCheckInOut.Visible)
        Assert.AreEqual("Carla Crib", Main.lblWorkerName.Text)
        CollectionAssert.Contains(Main.cbToolIDs.Properties.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToList(), "CIO-1")
        Main.cbToolIDs.EditValue = "CIO-1"
        Present("CIO-1", Function() Main.lvCheckInOut.Items.Count > 0)
        CollectionAssert.AreEqual({"CIO-1"}, ListedIds())
        Main.btnSaveAll.PerformClick()

        Assert.IsFalse(Main.pnlCheckInOut.Visible)
        CollectionAssert.IsEmpty(Seen)
        CollectionAssert.AreEqual({"O|1|CIO1|Carla|" & Tag("CIO-1")}, Rows("SELECT ActionCode, Disposition, EmployeeIDOut, FirstName, TagID FROM ActivityLog WHERE ToolID = 'CIO-1'"))
        Console.WriteLine(String.Join(";", Rows("SELECT PCWO, CartID, Zone, DateOut, DateIn, Remarks, Quantity FROM ActivityLog WHERE ToolID = 'CIO-1'")))
        Console.WriteLine(String.Join(";", Rows("SELECT * FROM ToolStatus WHERE ToolID = 'CIO-1'")))
        Console.WriteLine(String.Join(";", Main.tcMain.TabPages.Cast(Of TabPage).Select(Function(t) t.Name & "=" & t.Text)) & " PCWO=" & Globals.CurrentPCWO)
        Console.WriteLine(String.Join(";", Main.lvTemplate.Items.Cast(Of ListViewItem).Select(Function(t) t.Text & "/" & If(t.Group is Nothing, "-", t.Group.Header))))
        CollectionAssert.AreEqual({"O|CIO1|" & Zone}, Rows("SELECT CurrentStatus, EmployeeID, CurrentZone FROM ToolStatus WHERE ToolID = 'CIO-1'"))
    End Sub

End Class
