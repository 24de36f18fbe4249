' Holds the main form's declarations: the fields that track scan flashing, closing, reader status,
' tag and tool lookups, the badge/tag wait dialog and audio playback, plus the WithEvents
' references to its designer controls. The constructor builds the controls through
' InitializeComponent. Dispose releases the designer component container before handing off to the
' base form. Field initializers, including the creation of the wait dialog, run before the
' constructor body, so that dialog already exists when InitializeComponent runs.
Imports RenleTro.RFID
Imports WestWind.Utilities
Imports System.ComponentModel
Imports DormeTro.SystemManager

Imports DevExpress.XtraEditors.Controls
Imports DormeTro.TorsaTiaCoreService
Imports System.ComponentModel.Design
Imports NAudio.Wave
Imports DevExpress.XtraReports.Design
Imports System.Data.SqlTypes
Imports System.Linq.Expressions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Member Variables "

    ''' <summary>
    ''' Starts at 0 and pairs with the two-color array below, so any index taken from it must stay
    ''' at 0 or 1.
    ''' </summary>
    Dim mScanFlashState As Integer = 0
    Dim mScanFlashColors As System.Drawing.Color() = {Color.LimeGreen, Color.LightGreen}
    ''' <summary>
    ''' Starts False, so the form is treated as open until this is set.
    ''' </summary>
    Dim booIsClosing As Boolean = False
    Dim LastTagID As String ' Only current reader cart id displayed in first tab
    Dim strChipID As String
    Dim mPCWOReason As String = "" '  Project Come Work Order Reason

    ''' <summary>
    ''' Stays Nothing until assigned, so it must be checked or created before use.
    ''' </summary>
    Dim Email As clsElectronicMail ' Added 7-24-15
    Dim CancelTranaction As Boolean = False
    Dim ReaderStatus As CtrlState

    Private PopulatingDetail As Boolean = False

    ''' <summary>
    ''' Only declared and never created here, so calling Add before assigning a list would throw a
    ''' NullReferenceException.
    ''' </summary>
    Private TIDList As List(Of String)
    Private ToolIDSearchList() As String

    ''' <summary>
    ''' Created with the form's field initializers, and WithEvents lets Handles clauses bind to the
    ''' dialog's events.
    ''' </summary>
    Private WithEvents WaitFor As New frmWaitForBadgeTag
    Private WaitForCancelled As Boolean = False

    ''' <summary>
    ''' Public so that code outside the form can set it, and it starts False.
    ''' </summary>
    Public RFIDCancel_ManualEntry As Boolean = False

    Private MarkItemAs As frmMarkItemAs = Nothing ' 04.04.22
    Private ToolToChange As ToolRecord = Nothing


    Private MessageBoxDisplayed As Boolean = False

    ''' <summary>
    ''' NAudio output device that plays whatever reader it is initialized with, and both fields are
    ''' Nothing until playback is set up.
    ''' </summary>
    Private outputDevice As WaveOutEvent
    Private audioFile As AudioFileReader

#End Region 'Member Variables

    ''' <summary>
    ''' InitializeComponent must run first, because the controls declared below are Nothing until it
    ''' does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone, and the check also covers a form that never got a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslDBStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtToolID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EditRemarksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearHistoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents cmsCheckInOut As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteItemFromCheckInOut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWorkerName As System.Windows.Forms.Label
    Friend WithEvents EditWorkGroupsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lstRemarks As System.Windows.Forms.ListBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents EditZonesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrReaderStartup As System.Windows.Forms.Timer
    Friend WithEvents InventoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrentUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuEditDevTypes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picNapex As System.Windows.Forms.PictureBox
    Friend WithEvents txtMaintDueDate As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtLastMaintDate As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnManualCkOut As System.Windows.Forms.Button
    Friend WithEvents btnManualCheckIn As System.Windows.Forms.Button
    Friend WithEvents dtpExptdRtrnDte As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SendToRetrnFrmMaintenanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' System tray icon that belongs to the form.
    ''' </summary>
    Friend WithEvents NotifyInfo As System.Windows.Forms.NotifyIcon
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' DevExpress checked combo box that lets the user pick several tool IDs at once.
    ''' </summary>
    Friend WithEvents cbToolIDs As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
