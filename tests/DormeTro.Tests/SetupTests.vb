Imports System.IO
Imports System.Threading
Imports NUnit.Framework
Imports Westwind.Utilities.Configuration
Imports DormeTro

''' <summary>
''' Settings screen (frmSetup): OK saves what the tabs hold, and ValidateSettings stops the save with
''' its messages. Controls are reached by name; message boxes are read and answered "No" by a timer.
''' </summary>
<TestFixture, Apartment(ApartmentState.STA)>
Public Class SetupTests

    ''' <summary>
    ''' ConfigFile is the file App.Configuration is saved to. Keep reads it once so that Restore can
    ''' put the original bytes back after every test has run, because each OK click that passes
    ''' validation rewrites it.
    ''' </summary>
    Private ConfigFile As String
    ''' <summary>
    ''' SavedConfig stays Nothing when no file existed at start, so Restore deletes the file the
    ''' tests wrote instead of writing bytes back.
    ''' </summary>
    Private SavedConfig As Byte()
    ''' <summary>
    ''' The timer fires on this STA thread. While a modal box blocks PerformClick, that box's own
    ''' message loop still pumps its ticks, and only those ticks can answer it.
    ''' </summary>
    Private WithEvents Dismisser As System.Windows.Forms.Timer
    Private ReadOnly Seen As New List(Of String)
    Private Setup As frmSetup

    <OneTimeSetUp>
    Public Sub Keep()
        ' The cast expects a file-based provider; any other provider throws here, and every test
        ' in the fixture fails.
        ConfigFile = DirectCast(App.Configuration.Provider, ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile
        If File.Exists(ConfigFile) Then SavedConfig = File.ReadAllBytes(ConfigFile)
        ' LoadEmployees tries the database at load; nothing has to answer here.
        App.Configuration.DBServerName = "127.0.0.1"
    End Sub

    <OneTimeTearDown>
    Public Sub Restore()
        If SavedConfig IsNot Nothing Then File.WriteAllBytes(ConfigFile, SavedConfig) Else File.Delete(ConfigFile)
        ' The in-memory configuration is rebuilt from the restored file, so later fixtures see the
        ' original values rather than those the tests set.
        App.Configuration = New AppConfig
        App.Configuration.Initialize()
    End Sub

    <SetUp>
    Public Sub OpenSetup()
        Seen.Clear()
        ' A fresh timer is made for each test. At 50 ms, a box opened by OK is answered within
        ' about one interval.
        Dismisser = New System.Windows.Forms.Timer With {.Interval = 50}
        Dismisser.Start()
        Setup = New frmSetup()
        Setup.Show()
        ' DoEvents lets the form's Load and first paint run before the test reads or writes its
        ' controls.
        Application.DoEvents()
    End Sub

    <TearDown>
    Public Sub CloseSetup()
        ' The round-trip test calls CloseSetup and OpenSetup itself, so TearDown then disposes the
        ' second form and timer.
        Setup.Dispose()
        Dismisser.Dispose()
    End Sub

    ' Any modal window other than the form (BigMessageBox, MsgBox) is recorded and answered "No".
    Private Sub Dismisser_Tick(sender As Object, e As EventArgs) Handles Dismisser.Tick
        ' ToList takes a copy first, because setting DialogResult closes a modal form and removes
        ' it from OpenForms during the loop.
        For Each w As Form In Application.OpenForms.Cast(Of Form).ToList()
            If w IsNot Setup AndAlso w.Modal Then
                ' The text recorded is the lblText label's when the box has one, otherwise the
                ' window caption; the test cases compare against this string.
                Dim lbl = w.Controls.Find("lblText", True)
                Seen.Add(If(lbl.Length > 0, lbl(0).Text, w.Text))
                ' Ending ShowDialog with No declines a "Continue?" prompt, which is what stops the
                ' save in the blank Cart Id case.
                w.DialogResult = DialogResult.No
            End If
        Next
    End Sub

    Private Function Ctl(Of T As Control)(name As String) As T
        ' Single throws when the name matches no control or several, so a renamed control fails
        ' the test at once.
        Return DirectCast(Setup.Controls.Find(name, True).Single(), T)
    End Function

    Private Sub SetText(name As String, value As String)
        Ctl(Of Control)(name).Text = value
    End Sub

    <Test>
    Public Sub OK_SavesStationDatabaseAndEmailSettings_AndLoadReadsThemBack()
        Assert.IsFalse(Ctl(Of TabControl)("tcSetup").TabPages.ContainsKey("tpActivation"))
        ' The padding checks trimming: " Crib-7 " must come back as "Crib-7".
        SetText("txtCartId", " Crib-7 ")
        SetText("txtServerName", "127.0.0.1")
        SetText("txtDatabaseName", "CribDb")
        SetText("txtUserID", "crib")
        SetText("txtPassword", "pw")
        Ctl(Of CheckBox)("chkEnableEmailNotifications").Checked = True
        SetText("txtSMTPServerName", "localhost")
        SetText("txtEmailServerPort", "2525")
        SetText("txtFromAddress", "crib@localhost")
        SetText("txtToAddress", "a@localhost;b@localhost")
        Ctl(Of Button)("btnOK").PerformClick()

        ' An empty Seen means validation passed without showing any box.
        CollectionAssert.IsEmpty(Seen)
        Assert.AreEqual(DialogResult.OK, Setup.DialogResult)
        ' A new AppConfig read from the file proves the values reached disk, not just the shared
        ' App.Configuration.
        Dim saved As New AppConfig
        saved.Initialize()
        Assert.AreEqual("Crib-7", saved.StationID)
        Assert.AreEqual("CribDb", saved.DBName)
        ' Only the start of the connection string is checked; the login parts follow it.
        StringAssert.StartsWith("Data Source=127.0.0.1;Initial Catalog=CribDb;", saved.SQLConnectionString)
        Assert.IsTrue(CBool(saved.Email_Enabled))
        Assert.AreEqual("2525", saved.Email_ServerPort)
        Assert.AreEqual("a@localhost;b@localhost", saved.Email_ToAddress)

        ' Reopening makes the new form load the saved values. The SMTP box being Enabled shows the
        ' email checkbox state came back too.
        CloseSetup()
        OpenSetup()
        Assert.AreEqual("Crib-7", Ctl(Of TextBox)("txtCartId").Text)
        Assert.AreEqual("CribDb", Ctl(Of TextBox)("txtDatabaseName").Text)
        Assert.AreEqual("localhost", Ctl(Of TextBox)("txtSMTPServerName").Text)
        Assert.IsTrue(Ctl(Of TextBox)("txtSMTPServerName").Enabled)
    End Sub

    ''' <summary>
    ''' Each case breaks one field while the body fills the others with valid values, so exactly
    ''' that field's message is expected.
    ''' </summary>
    <TestCase("txtCartId", " ", "Cart Id is blank!  Continue?")>
    <TestCase("txtMessageTimOut", "ten", "Message TimeOut must be numeric")>
    <TestCase("txtMessageTimOut", "31", "Message Timeout must be between 1 and 30")>
    <TestCase("txtEmailServerPort", "smtp", "Message Email Server Port must be numeric")>
    <TestCase("dtpEndDate", "2000-01-01", "The End Date must be greater than the Begin Date.")>
    Public Sub OK_WithAnInvalidField_ShowsItsMessageOnceAndSavesNothing(field As String, value As String, message As String)
        ' This is a sentinel: if the save ran despite the message, StationID would become "Crib-1"
        ' and the last assertion would fail.
        App.Configuration.StationID = "Before"
        SetText("txtCartId", "Crib-1")
        SetText("txtMessageTimOut", "15")
        SetText("txtEmailServerPort", "587")
        Ctl(Of DateTimePicker)("dtpBeginDate").Value = #1/1/2001#
        Ctl(Of DateTimePicker)("dtpEndDate").Value = #1/1/2100#
        ' The date picker needs a Date in Value; every other field takes text.
        If field = "dtpEndDate" Then Ctl(Of DateTimePicker)(field).Value = Date.Parse(value) Else SetText(field, value)
        Ctl(Of Button)("btnOK").PerformClick()

        ' Comparing with a one-element array checks that the message appeared once and that no
        ' second box followed it.
        CollectionAssert.AreEqual({message}, Seen)
        Assert.IsTrue(Setup.Visible)
        Assert.AreEqual("Before", App.Configuration.StationID)
    End Sub

End Class
