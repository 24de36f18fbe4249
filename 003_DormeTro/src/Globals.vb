' Manages the application's global settings and shared state, which every form reads and writes.
' It holds the current workflow state, the selected zone and the work order, the badge records and
' cached lookup lists, and the report date range taken from configuration. SetLoggingLevel maps
' the configured level name to a LogLevel and installs a single file logger. SetMaintDueDate works
' out the next maintenance date from an interval and its unit. ReleaseOnStop disposes a sound's
' audio objects once playback ends.
Imports System.Reflection
Imports Microsoft.VisualBasic.CompilerServices
Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.RFID.EPCglobal

Public Module Globals

    Public Enum AppState
        EmployeeBadge
        CheckIn
        CheckOut
        InitializeTags
        DecommissionTags
        EditTool
        IDLE
    End Enum

    Public Enum ToolDispositionEnum
        Unknown
        Broken
        Contaminated
        ICP
        InService
        Installed
        Lost
        OnDemand
        OutForRepairMaintenance
        OutOfService
    End Enum

    Public IsReadOnly As Boolean
    ''' <summary>
    ''' Which workflow the main screen is currently in. IDLE means no check-in, check-out, tag or
    ''' edit operation is in progress.
    ''' </summary>
    Public CurrentState As AppState
    Public CurrentPCWO As String = ""
    Public CurrentZone As String
    Public CartID As String
    Public CoreService As TorsaTiaCoreService
    ''' <summary>
    ''' Both report dates are read from configuration once, when the module first initialises. Later
    ''' changes to the configuration do not reach these fields unless they are reassigned.
    ''' </summary>
    Public ReportDateTo As DateTime = App.Configuration.ReportDateTo
    Public ReportDateFrom As DateTime = App.Configuration.ReportDateFrom
    Public AllZones As List(Of TorsaTiaCoreService.ZoneRecord)
    Public AllWorkGroups As List(Of String)
    Public AllPCWOs As List(Of String)
    Public AllRemarks As List(Of String)
    Public AllDeviceTypes As List(Of TorsaTiaCoreService.DeviceTypeRecord)
    Public CurrentUsers As List(Of TorsaTiaCoreService.EmployeeRecord)
    Public CurrentlyCheckingIn As TorsaTiaCoreService.EmployeeRecord
    Public CurrentlyCheckingOut As TorsaTiaCoreService.EmployeeRecord

    Public WithEvents ReadBadge As frmReadBadge
    Public ToolTypes As AutoCompleteStringCollection
    Public ToolTypesEdited As AutoCompleteStringCollection

    Public gLicensed As Boolean = False
    ''' <summary>
    ''' Single-character codes: E or T tells employees from tools, and A or D marks a tag
    ''' association as made or removed.
    ''' </summary>
    Public Const ASSET_TYPE_EMPLOYEE As Char = "E"
    Public Const ASSET_TYPE_TOOL As Char = "T"
    Public Const TAG_ASSOC_ACTION_CODE_ASSOCIATE As Char = "A"
    Public Const TAG_ASSOC_ACTION_CODE_DISASSOCIATE As Char = "D"

    Public MessageTimeOut As Integer

    Public Sub SetLoggingLevel()
        Dim LglvlString As String

        'Default it to "Error"
        Dim lvl As LogLevel = LogLevel.Errors

        LglvlString = App.Configuration.LogLevel
        ' The match ignores case. A blank or unknown name falls to Case Else and keeps the Errors
        ' default.
        Select Case LglvlString.ToUpper
            Case "CONFIGURATION"
                lvl = LogLevel.Configuration

            Case "CRITICAL"
                lvl = LogLevel.Critical

            Case "ERROR"
                lvl = LogLevel.Errors

            Case "INFORMATION"
                lvl = LogLevel.Informational

            Case "NONE"
                lvl = LogLevel.None

            Case "WARNING"
                lvl = LogLevel.Warning

            Case Else
                lvl = LogLevel.Errors

        End Select

        ' Route all log messages through a single FileLogger object
        AppLogger.Clear()
        AppLogger.Add(New FileLogger(lvl))

    End Sub

    ''' <summary>
    ''' Based on the last maintenance date and interval, set the due date.  Default is 12 months.
    ''' </summary>
    ''' <param name="LstMaintDte">Last Maintenance Date</param>
    ''' <param name="Interval">Interval Number</param>
    ''' <param name="IntervalUnit">Interval Unit</param>
    ''' <returns>Due Date for next maintenance</returns>
    Public Function SetMaintDueDate(LstMaintDte As Date, Interval As Integer, IntervalUnit As String) As Date
        ' Sentinel result. It is returned unchanged if anything inside the Try throws, for example
        ' a date overflow in AddYears.
        Dim result As Date = #1/1/1900#
        Try
            'default the interval unit to months
            If IntervalUnit.Trim = "" Then IntervalUnit = "MONTHS"

            ' A missing interval becomes one year in the chosen unit, except DAYS becomes 30 and
            ' HOURS becomes 24. With interval 0 and a blank unit, the unit becomes MONTHS, the
            ' interval becomes 12, and the due date is the last maintenance date plus 12 months.
            If Interval < 1 Then
                'If no interval, set the interval to 1 year
                Select Case IntervalUnit.ToUpper
                    Case "HOURS"
                        Interval = 24
                    Case "DAYS"
                        Interval = 30
                    Case "WEEKS"
                        Interval = 52
                    Case "MONTHS"
                        Interval = 12
                    Case "YEARS"
                        Interval = 1
                    Case Else
                        Interval = 12   'default to 1 year
                End Select
            End If

            If Interval > 0 And IntervalUnit > "" Then
                'set due date 
                Select Case IntervalUnit.ToUpper
                    Case "HOURS"
                        result = LstMaintDte.AddHours(Interval)
                    Case "DAYS"
                        result = LstMaintDte.AddDays(Interval)
                    Case "WEEKS"
                        ' WEEKS is turned into days: an interval of 2 adds 14 days.
                        result = LstMaintDte.AddDays(Math.Round(Interval) * 7)
                    Case "MONTHS"
                        result = LstMaintDte.AddMonths(Interval)
                    Case "YEARS"
                        result = LstMaintDte.AddYears(Interval)
                    ' An unrecognised unit ignores Interval and always adds exactly one year.
                    Case Else
                        result = LstMaintDte.AddYears(1)
                End Select
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, "Error in {0}.{1}():  {2}", "Globals", "SetMaintDueDate", ex.ToString)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Disposes a scan sound's output device and its stream once playback stops. Disposing the
    ''' stream also disposes the readers it was built on.
    ''' </summary>
    Public Sub ReleaseOnStop(ByVal device As NAudio.Wave.WaveOut, ByVal stream As NAudio.Wave.WaveStream)
        ' Disposal waits for PlaybackStopped, so the caller can start playback and drop its
        ' references. The lambda captures both objects until the event fires.
        AddHandler device.PlaybackStopped, Sub(s, e)
                                               device.Dispose()
                                               stream.Dispose()
                                           End Sub
    End Sub

End Module
