Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports NUnit.Framework
Imports DormeTro

''' <summary>
''' E-mail notices and the scan sound: clsElectronicMail sends through the SMTP stand-in
''' (stubs/SmtpServer, started here on a free port with its own login and folder; its certificate comes
''' from stubs/SmtpServer/setup.sh) and each message is read back from that folder; the scan sound goes
''' to the winmm stand-in (stubs/winmm). Modal message boxes are read and closed by a timer.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class MailSoundTests

    ''' <summary>
    ''' The login the server process is started with and the mail settings use; the refused-login
    ''' test passes a different password against the same server to get a rejection.
    ''' </summary>
    Private Const User As String = "crib-mail", Password As String = "crib-pw"
    ''' <summary>
    ''' Non-public instance members only: the private properties and fields of frmSetup, frmMain and
    ''' the message forms are reached through reflection with these flags.
    ''' </summary>
    Private Const NonPublic As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private Server As Process
    ''' <summary>
    ''' Chosen in StartServer and used three ways: on the server's command line, in
    ''' App.Configuration as text, and by the clsElectronicMail instances the tests build
    ''' themselves.
    ''' </summary>
    Private Port As Integer
    ''' <summary>
    ''' A new folder name for each run, built from a GUID. The server writes each accepted message
    ''' into it as an .eml file, and StopServer deletes it recursively.
    ''' </summary>
    Private MailDir As String
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread only while messages are pumped. That happens in
    ''' WaitFor's DoEvents loop or inside a modal dialog's own loop, so it can close boxes that a
    ''' click opened and is still blocked on.
    ''' </summary>
    Private WithEvents Dismisser As System.Windows.Forms.Timer
    ''' <summary>
    ''' The texts of the modal windows the timer closed, in the order it found them. Each test
    ''' clears it before acting and compares it afterwards.
    ''' </summary>
    Private ReadOnly Shown As New List(Of String)

    <OneTimeSetUp>
    Public Sub StartServer()
        ' The stubs folder is looked for five directory levels above the test output directory.
        Dim root = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../.."))
        Dim exe = Path.Combine(root, "stubs/SmtpServer/bin/Debug/net48/SmtpServer.exe")
        ' The certificate folder comes from SMTP_STANDIN_DIR when that variable is set, otherwise
        ' from a fixed default. cert.pfx is appended with a forward slash.
        Dim cert = If(Environment.GetEnvironmentVariable("SMTP_STANDIN_DIR"), "/var/lib/smtp-standin") & "/cert.pfx"
        ' Fails the whole fixture at once when either the server executable or the certificate is
        ' missing, rather than timing out later.
        If Not File.Exists(exe) OrElse Not File.Exists(cert) Then Assert.Fail("SMTP stand-in not set up: bash stubs/SmtpServer/setup.sh")
        ' Binding to port 0 makes the OS pick a free loopback port. The listener is stopped
        ' straight away so the server can bind that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        MailDir = Path.Combine(Path.GetTempPath(), "dormetro-mail-" & Guid.NewGuid().ToString("N"))
        ' Paths are wrapped in quotes so spaces survive. UseShellExecute must be False for stderr
        ' to be redirected.
        Server = Process.Start(New ProcessStartInfo("mono", $"""{exe}"" --port {Port} --user {User} --password {Password} --maildir ""{MailDir}"" --cert ""{cert}""") With
                               {.UseShellExecute = False, .RedirectStandardError = True})
        ' Reading stderr asynchronously keeps the redirected pipe drained, so the child cannot
        ' stall on a full pipe. No handler is attached, so the lines are dropped.
        Server.BeginErrorReadLine()
        ' Polls with a TCP connect until one succeeds, for at most WaitFor's default of 20
        ' seconds. A SocketException means the server is not listening yet.
        Assert.IsTrue(WaitFor(Function()
                                  Try
                                      Using c As New TcpClient("127.0.0.1", Port)
                                      End Using
                                      Return True
                                  Catch ex As SocketException
                                      Return False
                                  End Try
                              End Function), "the SMTP stand-in did not start")

        ' Points the shared configuration at the local server. Every value is a string, including
        ' the port and the enabled flag. The two recipients are separated by ';'.
        With App.Configuration
            .Email_Enabled = "True"
            .Email_SMTPServerName = "localhost"
            .Email_ServerPort = Port.ToString()
            .Email_ServerUser = User
            .Email_ServerPW = Password
            .Email_FromAddress = "crib@localhost"
            .Email_ToAddress = "lead@localhost;desk@localhost"
            .Email_Subject = "Crib notice"
        End With
        Dismisser = New System.Windows.Forms.Timer With {.Interval = 50}
        Dismisser.Start()
    End Sub

    <OneTimeTearDown>
    Public Sub StopServer()
        ' Disposing the timer also stops its ticks. Kill only runs when the process is still
        ' alive, and the folder is only removed when it was created.
        Dismisser?.Dispose()
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
        If MailDir IsNot Nothing AndAlso Directory.Exists(MailDir) Then Directory.Delete(MailDir, True)
        ' A fresh, initialized AppConfig replaces the one edited in StartServer, so the mail
        ' settings do not carry into later fixtures.
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    ' Any modal window (MsgBox, BigMessageBox) is recorded by its text and closed.
    Private Sub Dismisser_Tick(sender As Object, e As EventArgs) Handles Dismisser.Tick
        ' Copied into a list first so OpenForms is not enumerated while dialogs close. The Modal
        ' check leaves out frmSetup and frmMain, which the tests show non-modally.
        For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
            If w.Modal Then
                ' Forms with a private msgbox_text field are recorded by that field; any other
                ' modal form is recorded by its caption. Setting DialogResult ends its ShowDialog
                ' with OK.
                Dim text = w.GetType().GetField("msgbox_text", NonPublic)
                Shown.Add(If(text IsNot Nothing, CStr(text.GetValue(w)), w.Text))
                w.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ' The stored message holding the given text, or Nothing.
    Private Function Stored(part As String) As String
        ' Reads every stored message in full and returns the first whose raw text contains part,
        ' headers included.
        Return Directory.GetFiles(MailDir, "*.eml").Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(m) m.Contains(part))
    End Function

    ' A recipient list may end with its separator.
    <TestCase("lead@localhost;desk@localhost")>
    <TestCase("lead@localhost;desk@localhost;")>
    Public Sub SetupSendTestEmail_StoresTheMessageAsConfigured_AndSaysItWasSent(recipients As String)
        Shown.Clear()
        App.Configuration.Email_ToAddress = recipients
        ' The two test cases share MailDir, so earlier messages are deleted to make Stored find
        ' only this case's mail.
        If Directory.Exists(MailDir) Then Array.ForEach(Directory.GetFiles(MailDir, "*.eml"), AddressOf File.Delete)
        ' Shown non-modally, so the timer leaves the setup form alone and closes only the boxes it
        ' opens.
        Using setup As New frmSetup()
            setup.Show()
            DirectCast(setup.Controls.Find("tcSetup", True).Single(), TabControl).SelectTab("tpEmail")
            Application.DoEvents()
            DirectCast(setup.Controls.Find("btnSendTestEmail", True).Single(), Button).PerformClick()
            ' The first recorded box is the send confirmation. WaitFor's result is ignored; the
            ' assertions below report a timeout.
            WaitFor(Function() Shown.Count > 0)
            ' Waits for the form's own mail sender to finish before the form is disposed, so the
            ' message is stored before it is looked for.
            DirectCast(GetType(frmSetup).GetProperty("Email", NonPublic).GetValue(setup), clsElectronicMail).ShutdownWithWait(5000)
        End Using

        Dim mail = Stored("Testing the E-mail Notification Settings")
        Assert.IsNotNull(mail)
        ' Both cases give the same two envelope recipients, so a trailing ';' adds no empty
        ' recipient.
        StringAssert.Contains("X-Envelope-To: <lead@localhost>, <desk@localhost>", mail)
        StringAssert.Contains("To: lead@localhost, desk@localhost", mail)
        StringAssert.Contains("From: crib@localhost", mail)
        StringAssert.Contains("Subject: Crib notice", mail)
        CollectionAssert.AreEqual({"The Email has been sent"}, Shown)
    End Sub

    <Test>
    Public Sub IdleScanOfAKnownTag_GoesPastTheSound_MailsTheToolsDetails_AndLogsTheException()
        With App.Configuration
            ' Built from the configured database settings; the scan handling reads the tool
            ' through Globals.CoreService.
            Globals.CoreService = New TorsaTiaCoreService(.DBServerName, .DBName, .DBUserID, .DBPassWord)
        End With
        ' Deletes in dependency order, ActivityLog and TagAssoc before ToolStatus and Tools, so a
        ' rerun starts from no MST-1 rows.
        Exec("DELETE FROM ActivityLog WHERE ToolID = 'MST-1'; DELETE FROM TagAssoc WHERE AssetId = 'MST-1'; DELETE FROM ToolStatus WHERE ToolID = 'MST-1'; DELETE FROM Tools WHERE ToolID = 'MST-1'")
        ' @p0 is today, used for both RecordLastUpdated and LastMaintDate; @p1 puts maintenance
        ' due 30 days ahead.
        Exec("INSERT INTO Tools (ToolID, Description, Category, BaseLocation, RecordLastUpdated, DedicatedUse, ToolRemoved, VScanOnChkOut, VScanOnChkIn, Consumable, Disposition, LastMaintDate, MaintDueDate, MaintLocation) " &
             "VALUES ('MST-1', 'Torque wrench', 'MSType', 'MSZ', @p0, 0, 0, 0, 0, 0, 4, @p0, @p1, 'Shop')", Today, Today.AddDays(30))
        Exec("INSERT INTO ToolStatus (ToolID, TimeStamp, EmployeeID, CurrentStatus, CurrentZone, CurrentWorkGroup, Quantity, CurrentWorkOrder) VALUES ('MST-1', @p0, '', 'I', 'MSZ', '', 0, '')", Today)
        ' Ties the tag that HandleTagRead receives to tool MST-1.
        Exec("INSERT INTO TagAssoc (TagId, AssetType, AssetId) VALUES ('E2MST1', 'T', 'MST-1')")
        ' Idle state with no check-in begun, in the tool's own zone MSZ. The single current user
        ' is the one whose first name the ActivityLog row must carry.
        Globals.CurrentState = Globals.AppState.IDLE
        Globals.CurrentZone = "MSZ"
        Globals.CartID = "Station 1"
        Globals.CurrentUsers = New List(Of TorsaTiaCoreService.EmployeeRecord) From {New TorsaTiaCoreService.EmployeeRecord("M1", "Smith", "Ann", "", False, True)}
        Shown.Clear()
        ' The working directory is saved and restored in Finally, even when an assertion inside
        ' fails.
        Dim dir = Environment.CurrentDirectory
        Environment.CurrentDirectory = TestContext.CurrentContext.TestDirectory    ' ItemScanned.wav is there
        ' A separate sender on the same port and login is swapped into frmMain, so the test holds
        ' it and can shut it down.
        Dim email As New clsElectronicMail("localhost", User, Password, Port)
        Try
            email.Start()
            Using main As New frmMain()
                ' Fills in the private SysMgr and Email members that the form would otherwise get
                ' elsewhere.
                GetType(frmMain).GetProperty("SysMgr", NonPublic).SetValue(main, New SystemManager)
                GetType(frmMain).GetField("Email", NonPublic).SetValue(main, email)
                ' Invokes the private handler with a one-tag list, as a reader report would.
                GetType(frmMain).GetMethod("HandleTagRead", NonPublic).Invoke(main, {New List(Of String) From {"E2MST1"}})
            End Using
            ' Only mail about the tool ends the wait; the send runs in the background.
            WaitFor(Function() Stored("MST-1") IsNot Nothing)
        Finally
            email.ShutdownWithWait(5000)
            Environment.CurrentDirectory = dir
        End Try

        ' An idle scan is handled without any modal box.
        CollectionAssert.IsEmpty(Shown)
        Dim mail = Stored("MST-1")
        Assert.IsNotNull(mail, "no notice e-mail")
        StringAssert.Contains("Subject: Crib notice", mail)
        ' The body lines end in a tab and CRLF. The check-in user reads "Unknown" even though a
        ' current user is set.
        StringAssert.Contains("Location:  MSZ" & vbTab & vbCrLf & "Device MST-1 - Torque wrench" & vbTab & vbCrLf & "Check In User:  Unknown", mail)
        StringAssert.Contains("which should be currently checked in, was scanned without starting the checking process", mail)
        Using cn As New SqlConnection(App.Configuration.SQLConnectionString),
              cmd As New SqlCommand("SELECT ActionCode, Disposition, Remarks, FirstName FROM ActivityLog WHERE ToolID = 'MST-1'", cn)
            cn.Open()
            Using r = cmd.ExecuteReader()
                ' Exactly one ActivityLog row: the second Read must return False.
                Assert.IsTrue(r.Read(), "no exception row")
                Assert.AreEqual({"E", "9", "Policy Violation - Item, which should be currently checked in, was scanned without starting checking process", "Ann"},
                                {CStr(r(0)), CStr(r(1)), CStr(r(2)), CStr(r(3))})
                Assert.IsFalse(r.Read())
            End Using
        End Using
    End Sub

    <Test>
    Public Sub RefusedLogin_RaisesEmailSendResultWithFailure_AndNothingIsStored()
        ' Stays Nothing until EmailSendResult is raised, so WaitFor can tell "no answer yet" from
        ' failure.
        Dim result As Boolean? = Nothing
        Dim email As New clsElectronicMail("localhost", User, "not-the-password", Port)
        AddHandler email.EmailSendResult, Sub(sender, ok) result = ok
        email.Start()
        email.SendEmail("lead@localhost", "crib@localhost", "Refused", "Not stored")
        WaitFor(Function() result.HasValue)
        email.ShutdownWithWait(5000)

        ' Comparing with False also fails when the event never came and result is still Nothing.
        Assert.AreEqual(False, result)
        ' The rejected login must leave nothing in MailDir with this subject.
        Assert.IsNull(Stored("Subject: Refused"))
    End Sub

End Class
