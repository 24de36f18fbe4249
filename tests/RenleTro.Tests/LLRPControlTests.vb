Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports NUnit.Framework
Imports RenleTro.RFID.Impinj

''' <summary>LLRPControl against the LLRP reader stand-in (stubs/LLRPReader) on a free loopback port.</summary>
<TestFixture>
Public Class LLRPControlTests

    ''' <summary>
    ''' Runs LLRPControl against a stub reader process that listens on a loopback port and reports
    ''' the tags listed, one per line, in a text file. Setup finds a free port, starts the stub with
    ''' the file and the port, then starts the control and waits until it connects. The control's
    ''' events become text lines in one list, which Log writes and Seen and WaitFor read under a
    ''' lock. Each test changes the file, the antenna settings or the stub's life, then waits for
    ''' the lines it expects. Teardown stops the control before it kills the stub and deletes the
    ''' file.
    ''' </summary>
    Private Const TID1 As String = "E2801160200074CF085B0AFE"
    Private Const TID2 As String = "E2801160200074CF085B0B0F"
    Private Shared mStandIn As String
    Private mField As String
    Private mPort As Integer
    Private mReader As Process
    Private mCtrl As LLRPControl
    Private ReadOnly mEvents As New List(Of String)

    <OneTimeSetUp>
    Public Sub BuildStandIn()
        ' Walks up from the test output directory until an ancestor holds the stub project, then
        ' builds the project once for the whole fixture. A non-zero exit code fails every test.
        Dim Dir As String = TestContext.CurrentContext.TestDirectory
        While Not Directory.Exists(Path.Combine(Dir, "stubs", "LLRPReader"))
            Dir = Path.GetDirectoryName(Dir)
        End While
        Dim Proj As String = Path.Combine(Dir, "stubs", "LLRPReader")
        Using Build As Process = Process.Start(New ProcessStartInfo("dotnet", "build """ & Proj & """ -nologo -v q -clp:ErrorsOnly;NoSummary") With {.UseShellExecute = False})
            Build.WaitForExit()
            Assert.AreEqual(0, Build.ExitCode, "building the LLRP reader stand-in")
        End Using
        mStandIn = Path.Combine(Proj, "bin", "Debug", "net10.0", "LLRPReader.dll")
    End Sub

    <SetUp>
    Public Sub StartReaderAndControl()
        mField = Path.GetTempFileName()
        ' Port 0 lets the system pick a free port. The listener is stopped at once so that the
        ' stub can bind that port itself.
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        mPort = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
        RunReader()

        mEvents.Clear()
        mCtrl = New LLRPControl("127.0.0.1:" & mPort)
        ' The handlers run on the control's threads, so each one goes through Log. Tag TIDs are
        ' sorted, so a report gives the same line whatever order the tags arrived in.
        AddHandler mCtrl.ConnectionStatusChanged, Sub(IsConnected) Log("Connected " & IsConnected)
        AddHandler mCtrl.StatusChange, Sub(Sender, Status) Log("Status " & Status.ToString())
        AddHandler mCtrl.TagsObserved, Sub(Sender, Tags) Log("Tags " & String.Join(",",
            Tags.Cast(Of LLRPControl.TagActivity)().Select(Function(T) T.SerializedTIDString()).OrderBy(Function(S) S)))
        mCtrl.Start()
        Assert.IsTrue(WaitFor("Connected True"), "connected")
    End Sub

    <TearDown>
    Public Sub StopAll()
        ' Also runs after the first test has already shut the control down itself.
        mCtrl.ShutdownWithWait(5000)
        If Not mReader.HasExited Then mReader.Kill()
        mReader.WaitForExit()
        File.Delete(mField)
    End Sub

    Private Sub RunReader()
        ' Passes the built stub, the tag file and the port. Standard output is redirected and read
        ' asynchronously, so the stub's output is drained and not left in the pipe.
        mReader = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" ""{1}"" {2}", mStandIn, mField, mPort)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        mReader.BeginOutputReadLine()
    End Sub

    Private Sub Log(ByVal Line As String)
        SyncLock mEvents
            mEvents.Add(Line)
        End SyncLock
    End Sub

    Private Function Seen(ByVal Prefix As String) As Integer
        SyncLock mEvents
            Return mEvents.Where(Function(E) E.StartsWith(Prefix)).Count()
        End SyncLock
    End Function

    ''' <summary>Waits up to 10 s until the event has been raised Count times.</summary>
    Private Function WaitFor(ByVal Line As String, Optional ByVal Count As Integer = 1) As Boolean
        ' Counts exact matches, unlike Seen, which matches a prefix. There are 200 polls 50 ms
        ' apart.
        For i As Integer = 1 To 200
            SyncLock mEvents
                If mEvents.Where(Function(E) E = Line).Count() >= Count Then Return True
            End SyncLock
            Thread.Sleep(50)
        Next
        Return False
    End Function

    <Test>
    Public Sub EnableRead_ReportsTheTIDsInTheFieldUntilDisableRead()
        mCtrl.ClearAntennaConfiguration()
        mCtrl.SetAntennaConfiguration(1, True, 30.0, -70)
        ' The third tag's TID is too short for a serialized TID: its read fails and it is not reported.
        File.WriteAllLines(mField, {TID1 & " 3000112233445566778899AA", TID2, "E2801160"})

        mCtrl.EnableRead(LLRPControl.CtrlEventId.EnableRead)
        Assert.IsTrue(WaitFor("Status Running"), "running")
        ' The handler sorts the TIDs, so TID1 comes before TID2 in the expected line.
        Assert.IsTrue(WaitFor("Tags " & TID1 & "," & TID2), "both TIDs in one report")

        mCtrl.DisableRead()
        ' Waits for a second Idle line, so an Idle logged before the read began cannot satisfy the
        ' wait.
        Assert.IsTrue(WaitFor("Status Idle", 2), "idle again")
        ' Takes the report count now. After 1.5 s, with the tags still in the file, the count must
        ' not have grown.
        Dim Reports As Integer = Seen("Tags ")
        Thread.Sleep(1500)
        Assert.AreEqual(Reports, Seen("Tags "), "no reports after DisableRead")

        mCtrl.ShutdownWithWait(5000)
        Assert.IsTrue(WaitFor("Status Stopped"), "stopped")
    End Sub

    <Test>
    Public Sub ReaderGone_ReportsTheLossAndReconnects()
        mReader.Kill()
        mReader.WaitForExit()
        ' Killing the stub drops the link, and the control reports the loss. Once the stub runs
        ' again on the same port, the control connects a second time.
        Assert.IsTrue(WaitFor("Connected False"), "link loss reported")
        Assert.IsFalse(mCtrl.IsConnected)

        RunReader()
        Assert.IsTrue(WaitFor("Connected True", 2), "reconnected")
    End Sub

    <Test>
    Public Sub EnableRead_WithEveryAntennaDisabled_FaultsAndStaysConnected()
        mCtrl.SetAntennaConfiguration(1, False, 30.0, -70)
        ' Faults already logged are counted first, so the wait needs one new fault.
        Dim Faults As Integer = Seen("Status Faulted")

        mCtrl.EnableRead(LLRPControl.CtrlEventId.EnableRead)
        Assert.IsTrue(WaitFor("Status Faulted", Faults + 1), "faulted")
        Assert.AreEqual(0, Seen("Status Running"))
        ' A read that cannot start faults the status but leaves the link up.
        Assert.IsTrue(mCtrl.IsConnected)
    End Sub
End Class
