' Defines the designer-side half of a setup form whose controls cover email notification settings,
' license key and activation entry, a maintenance-expiry report, log level and message timeout,
' logo file selection, employee name editing and a volume slider. Each control is a WithEvents
' field, so handler methods declared with Handles clauses attach to them automatically. A few
' private fields hold connection strings, a reader type and the employee record being edited. The
' constructor builds the controls first, and Dispose releases the component container before the
' base form tears itself down.
Imports RenleTro.RFID.DataObjects
Imports RenleTro.RFID.Impinj
Imports System.IO.Ports
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports Westwind.Utilities
Imports RenleTro.RFID.EPCglobal

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend visibility lets other code in the same assembly reach these controls directly, and
    ''' WithEvents means replacing a field's instance moves its Handles-bound event handlers to the
    ''' new control.
    ''' </summary>
    Friend WithEvents optRG900 As System.Windows.Forms.RadioButton
    Friend WithEvents tpEmail As System.Windows.Forms.TabPage
    Friend WithEvents btnSendTestEmail As System.Windows.Forms.Button
    Friend WithEvents chkEnableEmailNotifications As System.Windows.Forms.CheckBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtToAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblToAddress As System.Windows.Forms.Label
    Friend WithEvents txtFromAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblFromAdrs As System.Windows.Forms.Label
    Friend WithEvents txtSMTPServerName As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPServerName As System.Windows.Forms.Label
    Friend WithEvents lblEmailPW As System.Windows.Forms.Label
    Friend WithEvents txtServerUser As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailUser As System.Windows.Forms.Label
    Friend WithEvents txtServerPW As System.Windows.Forms.TextBox
    Friend WithEvents lblValidLicense As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents txtActivationCode As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnCheckLicense As System.Windows.Forms.Button
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpBeginDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents gbMaintExpireRpt As System.Windows.Forms.GroupBox
    Friend WithEvents chkEnableMaintenanceRpt As System.Windows.Forms.CheckBox
    Friend WithEvents nudDaysB4Expire As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDayBeforeExpire As System.Windows.Forms.Label
    Friend WithEvents txtMaintEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblMaintRptSendTo As System.Windows.Forms.Label
    Friend WithEvents cboLogLevel As System.Windows.Forms.ComboBox
    Friend WithEvents lblLogLevel As System.Windows.Forms.Label
    Friend WithEvents txtMessageTimOut As System.Windows.Forms.TextBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnLogoSelection As System.Windows.Forms.Button
    Friend WithEvents txtlogoFile As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tpEditNames As System.Windows.Forms.TabPage
    Friend WithEvents chkAdministrator As System.Windows.Forms.CheckBox
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnSaveName As System.Windows.Forms.Button
    Friend WithEvents lvEmployees As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnAddNewEmployee As System.Windows.Forms.Button
    Friend WithEvents txtEmailServerPort As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnClearLicense As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the surrounding controls, this one comes from the NAudio GUI library rather than
    ''' Windows Forms, so its events and properties follow that library's slider type.
    ''' </summary>
    Friend WithEvents volSlide As NAudio.Gui.VolumeSlider
    Friend WithEvents Label13 As Label
    Friend WithEvents chkActive As CheckBox
    Friend WithEvents btnDeleteEmployee As Button
    Friend WithEvents btnSaveID As Button

    ''' <summary>
    ''' These strings and the tested connection string below are Nothing until code assigns them, so
    ''' readers of them must handle that case.
    ''' </summary>
    Private ConnString As String
    Private DBConnString As String

    Private mTestedSQLConnectionString As String

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string comparisons against it work before
    ''' any reader type is chosen.
    ''' </summary>
    Private mReaderType As String = ""

    ''' <summary>
    ''' Nothing until an employee is picked for editing, so code that saves or deletes through it
    ''' must check for that first.
    ''' </summary>
    Private EmployeeEdit As TorsaTiaCoreService.EmployeeRecord

    ''' <summary>
    ''' Public and defaulting to False, so code that creates the form can set it before the form is
    ''' shown.
    ''' </summary>
    Public ShowActivationPage As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first, because every control field above is Nothing until it
    ''' creates and lays out the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone, and components is Nothing if no container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
