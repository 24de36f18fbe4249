Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports NUnit.Framework
Imports DormeTro

''' <summary>
''' The program's start: frmMain, the default form instance the application framework makes its
''' main form, loads against this machine's stand-ins: the SQL Server stand-in (tests/services.sh put
''' its settings in place) and the LLRP reader stand-in started here with an empty field.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class StartTests

    Private Reader As Process
    Private Main As frmMain
    Private WithEvents Dismisser As System.Windows.Forms.Timer
    Private ReadOnly Seen As New List(Of String)

    <OneTimeSetUp>
    Public Sub StartMain()
        ' As at a fresh start: no database service and nobody signed in yet.
        Globals.CoreService = Nothing
        Globals.CurrentUsers = Nothing
        Reader = StartLLRPReader(Path.GetTempFileName(), App.Configuration)
        Dismisser = New System.Windows.Forms.Timer With {.Interval = 100}
        Dismisser.Start()
        Main = Global.DormeTro.My.MyProject.Forms.frmMain
        Main.Show()
        ' The splash runs on bwSplashy for about five seconds; the start is over when it is gone too.
        WaitFor(Function() Main.tsslReaderStatus.Text = "(( Scanning ))" AndAlso Not Main.bwSplashy.IsBusy, 60)
    End Sub

    <OneTimeTearDown>
    Public Sub StopMain()
        Main.Close()
        WaitFor(Function() False, 3)
        Dismisser.Dispose()
        If Not Reader.HasExited Then Reader.Kill()
    End Sub

    ' Any modal window that is not frmReadBadge is recorded and closed, so a message cannot hang the run.
    Private Sub Dismisser_Tick(sender As Object, e As EventArgs) Handles Dismisser.Tick
        For Each w As Form In OpenForms()
            If w.Modal AndAlso TypeOf w IsNot frmReadBadge Then
                Seen.Add(w.Text)
                w.DialogResult = DialogResult.No
            End If
        Next
    End Sub

    ''' <summary>Builds and starts the LLRP reader stand-in on a free port and points ReaderAddress at it.</summary>
    Friend Shared Function StartLLRPReader(Field As String, Config As AppConfig) As Process
        Dim Dir As String = TestContext.CurrentContext.TestDirectory
        While Not Directory.Exists(Path.Combine(Dir, "stubs", "LLRPReader"))
            Dir = Path.GetDirectoryName(Dir)
        End While
        Dim Proj As String = Path.Combine(Dir, "stubs", "LLRPReader")
        Using Build As Process = Process.Start(New ProcessStartInfo("dotnet", "build """ & Proj & """ -nologo -v q") With {.UseShellExecute = False})
            Build.WaitForExit()
        End Using
        Dim L As New TcpListener(IPAddress.Loopback, 0)
        L.Start()
        Dim Port As Integer = CType(L.LocalEndpoint, IPEndPoint).Port
        L.Stop()
        Config.ReaderType = "IMPINJ"
        Config.ReaderAddress = "127.0.0.1:" & Port
        Dim P As Process = Process.Start(New ProcessStartInfo("dotnet", String.Format("""{0}"" ""{1}"" {2}",
            Path.Combine(Proj, "bin", "Debug", "net10.0", "LLRPReader.dll"), Field, Port)) With {.UseShellExecute = False})
        Thread.Sleep(1500)
        Return P
    End Function

    <Test>
    Public Sub Start_SignsInEmployee0_ConnectsTheDatabase_AndBringsTheReaderOnLine()
        Assert.IsEmpty(Seen, "no message while starting")
        Assert.AreEqual("Connected", Main.tsslDBStatus.Text)
        StringAssert.StartsWith("Current User:" & vbCrLf, Main.CurrentUserToolStripMenuItem.Text)
        StringAssert.DoesNotContain("None", Main.CurrentUserToolStripMenuItem.Text)
        Assert.IsFalse(Globals.IsReadOnly)
        Assert.AreEqual(App.Configuration.LastZone, Main.lblZoneValue.Text)
        Assert.AreEqual("(( Scanning ))", Main.tsslReaderStatus.Text, "on line, then auto-scan started")
        Assert.AreEqual("All Checked Out Devices", Main.tcMain.TabPages(0).Text)
    End Sub

End Class
