Imports Westwind.Utilities.Configuration
Imports System.IO

''' <summary>
''' Holds the application settings that Westwind's AppConfiguration loads through the provider built
''' in OnCreateDefaultProvider. Nearly every setting, including flags, counts, ports and power
''' levels, is kept as text. Code that reads a setting must convert it, for example "True" to a
''' Boolean or "15" to an Integer. Only the four date settings and VolumeSlider have typed values.
''' </summary>
Public Class AppConfig
    Inherits AppConfiguration
    ''' <summary>
    ''' The configuration file name and App's archive name are both built from this constant.
    ''' Renaming it points the provider at a new file, so settings saved under the old name are no
    ''' longer read.
    ''' </summary>
    Friend Const CONFIG_NAME = "DormeTro"

    ''' <summary>
    ''' The constructor copies these constants into the properties through SetDefaults. Initialize
    ''' runs after the constructor, so each default applies until a loaded value replaces it.
    ''' </summary>
    Private Const Default_LandenoNurseryConnectionString As String = "Data Source=dbserver.example\SQLEXPRESS2019;Initial Catalog=Landeno_Nursery;Integrated Security=SSPI"

    Private Const Default_DBServerName As String = "dbserver.example\SQLEXPRESS2019"
    Private Const Default_DBName As String = "Landeno_Nursery"
    Private Const Default_DBUserID As String = ""
    Private Const Default_DBPassWord As String = ""

    ''' <summary>
    ''' This is a separate setting from LandenoNurseryConnectionString even though its default text
    ''' is the same. The two can therefore differ once either one is edited in the configuration
    ''' file.
    ''' </summary>
    Private Const Default_SQLConnectionString As String = "Data Source=dbserver.example\SQLEXPRESS2019;Initial Catalog=Landeno_Nursery;Integrated Security=SSPI"

    ''' <summary>
    ''' The reader type is free text, so this class does not limit it to a fixed set of values. Any
    ''' comparison against it happens in the code that reads it.
    ''' </summary>
    Private Const Default_ReaderType As String = "IMPINJ"
    ''' <summary>
    ''' Transmit power for each antenna is kept as numeric text. Antenna 1 and antenna 2 have
    ''' different defaults, and antennas 3 and 4 share one.
    ''' </summary>
    Private Const Default_Ant1TxPower = "22"
    Private Const Default_Ant2TxPower = "30"
    Private Const Default_Ant3TxPower = "20"
    Private Const Default_Ant4TxPower = "20"

    ''' <summary>
    ''' Flags are the text "True" or "False", and only antenna 1 is switched on by default. Code
    ''' that reads them has to parse the text, because nothing here turns other spellings into a
    ''' Boolean.
    ''' </summary>
    Private Const Default_Ant1Enabled = "True"
    Private Const Default_Ant2Enabled = "False"
    Private Const Default_Ant3Enabled = "False"
    Private Const Default_Ant4Enabled = "False"

    ''' <summary>
    ''' All four antennas share the same negative sensitivity text. A minus sign must survive any
    ''' numeric parsing done by callers.
    ''' </summary>
    Private Const Default_Ant1Sensitivity = "-80"
    Private Const Default_Ant2Sensitivity = "-80"
    Private Const Default_Ant3Sensitivity = "-80"
    Private Const Default_Ant4Sensitivity = "-80"

    ''' <summary>
    ''' The reader has three connection settings: a COM port name, a device serial number and a
    ''' network address. All three are stored, and this class does not choose which one is used.
    ''' </summary>
    Private Const Default_ReaderComPort As String = "Com2"
    Private Const Default_RG900SerialNumber As String = "RG900-0293"
    Private Const Default_ReaderAddress As String = "172.16.0.2"
    ''' <summary>
    ''' The RFID mode, search and session values are plain strings. Their spelling must match
    ''' whatever the reader code compares them against, because this class checks nothing.
    ''' </summary>
    Private Const Default_RFID_ReaderMode As String = "AutoSet"
    Private Const Default_RFID_SearchMode As String = "Dual_Target"
    Private Const Default_RFID_Session As String = "Session1"

    Private Const Default_DemoMode = "True"

    ''' <summary>
    ''' These display and upgrade flags use the same "True"/"False" text convention as the antenna
    ''' flags.
    ''' </summary>
    Private Const Default_FullScreen As String = "False"

    Private Const Default_SettingsUpgraded As String = "False"
    Private Const Default_UseUSB As String = "False"

    ''' <summary>
    ''' The message timeout, in seconds, is stored as text. Callers convert it before using it as a
    ''' duration.
    ''' </summary>
    Private Const Default_MessageTimeOutSeconds As String = "15"

    ''' <summary>
    ''' The Windows-authentication flag is text like the other flags. It sits alongside DBUserID and
    ''' DBPassWord, and this class applies none of them to the connection strings.
    ''' </summary>
    Private Const Default_DBSecurityUseWindowAuth As String = "True"
    Private Const Default_EmployeeIDType As String = "BARCODE"
    Private Const Default_StationID As String = "Station 1"

    ''' <summary>
    ''' VB date literals are always read as month/day/year, whatever the machine culture. These
    ''' constants therefore give the same wide default range on every system.
    ''' </summary>
    Private Const Default_BeginDate As Date = #01/01/2000# ' Default start date
    Private Const Default_EndDate As Date = #12/31/2199# ' Default end date
    ''' <summary>
    ''' The report range has its own pair of settings with the same bounds as BeginDate/EndDate. The
    ''' two ranges can be changed independently.
    ''' </summary>
    Private Const Default_ReportDateFrom As Date = #01/01/2000# ' Default start date
    Private Const Default_ReportDateTo As Date = #12/31/2199# ' Default end date
    ''' <summary>
    ''' These "last used" values default to fixed text until a loaded or assigned value replaces
    ''' them.
    ''' </summary>
    Private Const Default_LastZone As String = "Zone"
    Private Const Default_LastWO As String = "1234"


    ''' <summary>
    ''' The logo default is an absolute path. It is not combined with the common application data
    ''' folder that OnCreateDefaultProvider uses.
    ''' </summary>
    Private Const Default_CompanyLogoPath As String = "C:\Projects\R2911-ToolTrac\company_logo.gif"
    ''' <summary>
    ''' Email is off by default. The server port is text and needs converting to a number before any
    ''' SMTP client can use it.
    ''' </summary>
    Private Const Default_Email_Enabled As String = "False"
    Private Const Default_SMTPServerName As String = "smtp.office365.com"
    Private Const Default_Email_FromAddress As String = "xx@gmail.com"
    Private Const Default_Email_ToAddress As String = "yy@gmail.com"
    Private Const Default_Email_Subject As String = "Test Email"
    Private Const Default_Email_ServerUser As String = "User"
    Private Const Default_Email_ServerPW As String = "Pass"
    Private Const Default_Email_ServerPort As String = "587"
    Private Const Default_ActivationKey As String = "1"
    Private Const Default_LicenseKey As String = "1"
    ''' <summary>
    ''' The log level is stored by name as text. Whatever maps it to a level must accept this
    ''' spelling.
    ''' </summary>
    Private Const Default_LogLevel As String = "Information"
    ''' <summary>
    ''' The maintenance check interval, in days, is numeric text. The last check is a year-month-day
    ''' string, not a Date like BeginDate, so comparing it needs explicit parsing.
    ''' </summary>
    Private Const Default_MaintenanceChkDays As String = "1"
    Private Const Default_LastMaintenanceExpireChk As String = "2014-11-07"
    Private Const Default_MaintenanceRptEmailAddress As String = "xxx@server.com"
    Private Const Default_MaintenanceRptEnabled As String = "False"
    Private Const Default_RG900LicenseKey As String = "x"
    Private Const Default_ImpinjLicenseKey As String = "<impinj-license-key>"
    ''' <summary>
    ''' The F suffix makes this literal a Single, matching the VolumeSlider property type. This is
    ''' the only non-string, non-date default.
    ''' </summary>
    Private Const Default_VolumeSlider As Single = 0.05F

    ''' <summary>
    ''' Backing fields, one per public property. The properties below only store and return these
    ''' fields, with no validation, trimming or change notification, so any value assigned is kept
    ''' exactly as given.
    ''' </summary>
    Private _LandenoNurseryConnectionString As String
    Private _DBServerName As String
    Private _DBName As String
    Private _DBUserID As String
    Private _DBPassWord As String
    Private _SQLConnectionString As String
    Private _ReaderType As String
    Private _Ant1TxPower As String
    Private _Ant2TxPower As String
    Private _Ant3TxPower As String
    Private _Ant4TxPower As String
    Private _Ant1Enabled As String
    Private _Ant2Enabled As String
    Private _Ant3Enabled As String
    Private _Ant4Enabled As String
    Private _Ant1Sensitivity As String
    Private _Ant2Sensitivity As String
    Private _Ant3Sensitivity As String
    Private _Ant4Sensitivity As String
    Private _ReaderComPort As String
    Private _RG900SerialNumber As String
    Private _ReaderAddress As String
    Private _RFID_ReaderMode As String
    Private _RFID_SearchMode As String
    Private _RFID_Session As String
    Private _DemoMode As String
    Private _FullScreen As String
    Private _SettingsUpgraded As String
    Private _UseUSB As String
    Private _MessageTimeOutSeconds As String
    Private _DBSecurityUseWindowAuth As String
    Private _EmployeeIDType As String
    Private _StationID As String
    Private _BeginDate As Date
    Private _EndDate As Date
    Private _ReportDateFrom As Date
    Private _ReportDateTo As Date
    Private _LastZone As String
    Private _LastWO As String
    Private _CompanyLogoPath As String
    Private _Email_Enabled As String
    Private _Email_SMTPServerName As String
    Private _Email_FromAddress As String
    Private _Email_ToAddress As String
    Private _Email_Subject As String
    Private _Email_ServerUser As String
    Private _Email_ServerPW As String
    Private _Email_ServerPort As String
    Private _ActivationKey As String
    Private _LicenseKey As String
    Private _LogLevel As String
    Private _MaintenanceChkDays As String
    Private _LastMaintenanceExpireChk As String
    Private _MaintenanceRptEmailAddress As String
    Private _MaintenanceRptEnabled As String
    Private _RG900LicenseKey As String
    Private _ImpinjLicenseKey As String
    Private _VolumeSlider As Single

    ''' <summary>
    ''' Every setting is a public read/write property, and AppConfiguration's provider reads and
    ''' writes the instance through these properties. Renaming one changes its key in the
    ''' configuration file, so a value saved under the old name is not loaded into it.
    ''' </summary>
    Public Property LandenoNurseryConnectionString As String
        Get
            Return _LandenoNurseryConnectionString
        End Get
        Set(value As String)
            _LandenoNurseryConnectionString = value
        End Set
    End Property
    Public Property DBServerName As String
        Get
            Return _DBServerName
        End Get
        Set(value As String)
            _DBServerName = value
        End Set
    End Property
    Public Property DBName As String
        Get
            Return _DBName
        End Get
        Set(value As String)
            _DBName = value
        End Set
    End Property
    Public Property DBUserID As String
        Get
            Return _DBUserID
        End Get
        Set(value As String)
            _DBUserID = value
        End Set
    End Property
    Public Property DBPassWord As String
        Get
            Return _DBPassWord
        End Get
        Set(value As String)
            _DBPassWord = value
        End Set
    End Property
    ''' <summary>
    ''' This setting is independent of the server, database and credential properties above.
    ''' Changing DBServerName or DBName does not rebuild this string.
    ''' </summary>
    Public Property SQLConnectionString As String
        Get
            Return _SQLConnectionString
        End Get
        Set(value As String)
            _SQLConnectionString = value
        End Set
    End Property
    Public Property ReaderType As String
        Get
            Return _ReaderType
        End Get
        Set(value As String)
            _ReaderType = value
        End Set
    End Property
    Public Property Ant1TxPower As String
        Get
            Return _Ant1TxPower
        End Get
        Set(value As String)
            _Ant1TxPower = value
        End Set
    End Property
    Public Property Ant2TxPower As String
        Get
            Return _Ant2TxPower
        End Get
        Set(value As String)
            _Ant2TxPower = value
        End Set
    End Property
    Public Property Ant3TxPower As String
        Get
            Return _Ant3TxPower
        End Get
        Set(value As String)
            _Ant3TxPower = value
        End Set
    End Property
    Public Property Ant4TxPower As String
        Get
            Return _Ant4TxPower
        End Get
        Set(value As String)
            _Ant4TxPower = value
        End Set
    End Property
    Public Property Ant1Enabled As String
        Get
            Return _Ant1Enabled
        End Get
        Set(value As String)
            _Ant1Enabled = value
        End Set
    End Property
    Public Property Ant2Enabled As String
        Get
            Return _Ant2Enabled
        End Get
        Set(value As String)
            _Ant2Enabled = value
        End Set
    End Property
    Public Property Ant3Enabled As String
        Get
            Return _Ant3Enabled
        End Get
        Set(value As String)
            _Ant3Enabled = value
        End Set
    End Property
    Public Property Ant4Enabled As String
        Get
            Return _Ant4Enabled
        End Get
        Set(value As String)
            _Ant4Enabled = value
        End Set
    End Property
    Public Property Ant1Sensitivity As String
        Get
            Return _Ant1Sensitivity
        End Get
        Set(value As String)
            _Ant1Sensitivity = value
        End Set
    End Property
    Public Property Ant2Sensitivity As String
        Get
            Return _Ant2Sensitivity
        End Get
        Set(value As String)
            _Ant2Sensitivity = value
        End Set
    End Property
    Public Property Ant3Sensitivity As String
        Get
            Return _Ant3Sensitivity
        End Get
        Set(value As String)
            _Ant3Sensitivity = value
        End Set
    End Property
    Public Property Ant4Sensitivity As String
        Get
            Return _Ant4Sensitivity
        End Get
        Set(value As String)
            _Ant4Sensitivity = value
        End Set
    End Property
    Public Property ReaderComPort As String
        Get
            Return _ReaderComPort
        End Get
        Set(value As String)
            _ReaderComPort = value
        End Set
    End Property
    Public Property RG900SerialNumber As String
        Get
            Return _RG900SerialNumber
        End Get
        Set(value As String)
            _RG900SerialNumber = value
        End Set
    End Property
    Public Property ReaderAddress As String
        Get
            Return _ReaderAddress
        End Get
        Set(value As String)
            _ReaderAddress = value
        End Set
    End Property
    Public Property RFID_ReaderMode As String
        Get
            Return _RFID_ReaderMode
        End Get
        Set(value As String)
            _RFID_ReaderMode = value
        End Set
    End Property
    Public Property RFID_SearchMode As String
        Get
            Return _RFID_SearchMode
        End Get
        Set(value As String)
            _RFID_SearchMode = value
        End Set
    End Property
    Public Property RFID_Session As String
        Get
            Return _RFID_Session
        End Get
        Set(value As String)
            _RFID_Session = value
        End Set
    End Property
    Public Property DemoMode As String
        Get
            Return _DemoMode
        End Get
        Set(value As String)
            _DemoMode = value
        End Set
    End Property
    Public Property FullScreen As String
        Get
            Return _FullScreen
        End Get
        Set(value As String)
            _FullScreen = value
        End Set
    End Property
    Public Property SettingsUpgraded As String
        Get
            Return _SettingsUpgraded
        End Get
        Set(value As String)
            _SettingsUpgraded = value
        End Set
    End Property
    Public Property UseUSB As String
        Get
            Return _UseUSB
        End Get
        Set(value As String)
            _UseUSB = value
        End Set
    End Property
    Public Property MessageTimeOutSeconds As String
        Get
            Return _MessageTimeOutSeconds
        End Get
        Set(value As String)
            _MessageTimeOutSeconds = value
        End Set
    End Property
    Public Property DBSecurityUseWindowAuth As String
        Get
            Return _DBSecurityUseWindowAuth
        End Get
        Set(value As String)
            _DBSecurityUseWindowAuth = value
        End Set
    End Property
    Public Property EmployeeIDType As String
        Get
            Return _EmployeeIDType
        End Get
        Set(value As String)
            _EmployeeIDType = value
        End Set
    End Property
    Public Property StationID As String
        Get
            Return _StationID
        End Get
        Set(value As String)
            _StationID = value
        End Set
    End Property
    ''' <summary>
    ''' The four date settings are typed as Date. Stored text must convert to a Date when loaded,
    ''' unlike LastMaintenanceExpireChk, which stays a string.
    ''' </summary>
    Public Property BeginDate As Date
        Get
            Return _BeginDate
        End Get
        Set(value As Date)
            _BeginDate = value
        End Set
    End Property
    Public Property EndDate As Date
        Get
            Return _EndDate
        End Get
        Set(value As Date)
            _EndDate = value
        End Set
    End Property
    Public Property ReportDateFrom As Date
        Get
            Return _ReportDateFrom
        End Get
        Set(value As Date)
            _ReportDateFrom = value
        End Set
    End Property
    Public Property ReportDateTo As Date
        Get
            Return _ReportDateTo
        End Get
        Set(value As Date)
            _ReportDateTo = value
        End Set
    End Property

    Public Property LastZone As String
        Get
            Return _LastZone
        End Get
        Set(value As String)
            _LastZone = value
        End Set
    End Property
    Public Property LastWO As String
        Get
            Return _LastWO
        End Get
        Set(value As String)
            _LastWO = value
        End Set
    End Property


    Public Property CompanyLogoPath As String
        Get
            Return _CompanyLogoPath
        End Get
        Set(value As String)
            _CompanyLogoPath = value
        End Set
    End Property
    Public Property Email_Enabled As String
        Get
            Return _Email_Enabled
        End Get
        Set(value As String)
            _Email_Enabled = value
        End Set
    End Property
    Public Property Email_SMTPServerName As String
        Get
            Return _Email_SMTPServerName
        End Get
        Set(value As String)
            _Email_SMTPServerName = value
        End Set
    End Property
    Public Property Email_FromAddress As String
        Get
            Return _Email_FromAddress
        End Get
        Set(value As String)
            _Email_FromAddress = value
        End Set
    End Property
    Public Property Email_ToAddress As String
        Get
            Return _Email_ToAddress
        End Get
        Set(value As String)
            _Email_ToAddress = value
        End Set
    End Property
    Public Property Email_Subject As String
        Get
            Return _Email_Subject
        End Get
        Set(value As String)
            _Email_Subject = value
        End Set
    End Property
    Public Property Email_ServerUser As String
        Get
            Return _Email_ServerUser
        End Get
        Set(value As String)
            _Email_ServerUser = value
        End Set
    End Property
    Public Property Email_ServerPW As String
        Get
            Return _Email_ServerPW
        End Get
        Set(value As String)
            _Email_ServerPW = value
        End Set
    End Property
    Public Property Email_ServerPort As String
        Get
            Return _Email_ServerPort
        End Get
        Set(value As String)
            _Email_ServerPort = value
        End Set
    End Property
    Public Property ActivationKey As String
        Get
            Return _ActivationKey
        End Get
        Set(value As String)
            _ActivationKey = value
        End Set
    End Property
    Public Property LicenseKey As String
        Get
            Return _LicenseKey
        End Get
        Set(value As String)
            _LicenseKey = value
        End Set
    End Property
    Public Property LogLevel As String
        Get
            Return _LogLevel
        End Get
        Set(value As String)
            _LogLevel = value
        End Set
    End Property
    Public Property MaintenanceChkDays As String
        Get
            Return _MaintenanceChkDays
        End Get
        Set(value As String)
            _MaintenanceChkDays = value
        End Set
    End Property
    Public Property LastMaintenanceExpireChk As String
        Get
            Return _LastMaintenanceExpireChk
        End Get
        Set(value As String)
            _LastMaintenanceExpireChk = value
        End Set
    End Property
    Public Property MaintenanceRptEmailAddress As String
        Get
            Return _MaintenanceRptEmailAddress
        End Get
        Set(value As String)
            _MaintenanceRptEmailAddress = value
        End Set
    End Property
    Public Property MaintenanceRptEnabled As String
        Get
            Return _MaintenanceRptEnabled
        End Get
        Set(value As String)
            _MaintenanceRptEnabled = value
        End Set
    End Property
    Public Property RG900LicenseKey As String
        Get
            Return _RG900LicenseKey
        End Get
        Set(value As String)
            _RG900LicenseKey = value
        End Set
    End Property

    Public Property ImpinjLicenseKey As String
        Get
            Return _ImpinjLicenseKey
        End Get
        Set(value As String)
            _ImpinjLicenseKey = value
        End Set
    End Property
    ''' <summary>
    ''' This is the only Single-typed setting. Its default comes from a Single constant, so no
    ''' conversion happens on assignment.
    ''' </summary>
    Public Property VolumeSlider As Single
        Get
            Return _VolumeSlider
        End Get
        Set(value As Single)
            _VolumeSlider = value
        End Set
    End Property

    ''' <summary>
    ''' Overwrites every property with its default value through the property setters. It only
    ''' affects this in-memory instance and does not read or write the configuration file. Calling
    ''' it on a loaded instance discards the loaded values until they are read again.
    ''' </summary>
    Public Sub SetDefaults()
        LandenoNurseryConnectionString = Default_LandenoNurseryConnectionString

        DBServerName = Default_DBServerName
        DBName = Default_DBName
        DBUserID = Default_DBUserID
        DBPassWord = Default_DBPassWord

        SQLConnectionString = Default_SQLConnectionString

        ReaderType = Default_ReaderType

        RFID_ReaderMode = Default_RFID_ReaderMode
        RFID_SearchMode = Default_RFID_SearchMode
        RFID_Session = Default_RFID_Session

        ' Antennas 3 and 4, the enable flags and the sensitivities are assigned as text literals
        ' here, not from the Default_ constants.
        Ant1TxPower = Default_Ant1TxPower
        Ant2TxPower = Default_Ant2TxPower
        Ant3TxPower = "20"
        Ant4TxPower = "20"
        Ant1Enabled = "True"
        Ant2Enabled = "False"
        Ant3Enabled = "False"
        Ant4Enabled = "False"
        Ant1Sensitivity = "-80"
        Ant2Sensitivity = "-80"
        Ant3Sensitivity = "-80"
        Ant4Sensitivity = "-80"

        ReaderComPort = Default_ReaderComPort
        RG900SerialNumber = Default_RG900SerialNumber
        ReaderAddress = Default_ReaderAddress

        ' DemoMode is assigned from a text literal here, not from Default_DemoMode.
        DemoMode = "True"
        FullScreen = Default_FullScreen
        SettingsUpgraded = Default_SettingsUpgraded
        UseUSB = Default_UseUSB

        MessageTimeOutSeconds = Default_MessageTimeOutSeconds

        DBSecurityUseWindowAuth = Default_DBSecurityUseWindowAuth
        EmployeeIDType = Default_EmployeeIDType

        StationID = Default_StationID

        BeginDate = Default_BeginDate
        EndDate = Default_EndDate
        ReportDateFrom = Default_ReportDateFrom
        ReportDateTo = Default_ReportDateTo

        LastZone = Default_LastZone
        LastWO = Default_LastWO


        CompanyLogoPath = Default_CompanyLogoPath
        Email_Enabled = Default_Email_Enabled
        Email_SMTPServerName = Default_SMTPServerName
        Email_FromAddress = Default_Email_FromAddress
        Email_ToAddress = Default_Email_ToAddress
        Email_Subject = Default_Email_Subject
        Email_ServerUser = Default_Email_ServerUser
        Email_ServerPW = Default_Email_ServerPW
        Email_ServerPort = Default_Email_ServerPort
        ActivationKey = Default_ActivationKey
        LicenseKey = Default_LicenseKey
        LogLevel = Default_LogLevel
        MaintenanceChkDays = Default_MaintenanceChkDays
        LastMaintenanceExpireChk = Default_LastMaintenanceExpireChk
        MaintenanceRptEmailAddress = Default_MaintenanceRptEmailAddress
        MaintenanceRptEnabled = Default_MaintenanceRptEnabled
        RG900LicenseKey = Default_RG900LicenseKey
        ImpinjLicenseKey = Default_ImpinjLicenseKey
        VolumeSlider = Default_VolumeSlider

    End Sub

    ''' <summary>
    ''' Every new instance starts fully populated with defaults, including the fresh one App creates
    ''' after moving an unreadable file aside. Initialize can then replace the values it loads.
    ''' </summary>
    Public Sub New()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' AppConfiguration calls this when it needs a provider and none was supplied. The override
    ''' ties the settings to one file in the common application data folder, named from CONFIG_NAME.
    ''' </summary>
    Protected Overrides Function OnCreateDefaultProvider(sectionName As String, configData As Object) As IConfigurationProvider

        ' Make sure the configuration directory exists
        If Not Directory.Exists(GlobalFunctions.GetCommonAppDataPath) Then
            Directory.CreateDirectory(GlobalFunctions.GetCommonAppDataPath)
        End If

        ' App's shared constructor casts Configuration.Provider to exactly this generic type to
        ' find the file to archive. Changing the provider type here breaks that cast.
        Dim provider As New ConfigurationFileConfigurationProvider(Of AppConfig) With {
            .ConfigurationSection = sectionName,
            .ConfigurationFile = Path.Combine(GlobalFunctions.GetCommonAppDataPath, $"{ CONFIG_NAME }.config"),
            .EncryptionKey = "<encryption-key>",
            .PropertiesToEncrypt = ""
        }

        ' The provider is returned without reading anything. Loading happens later, when
        ' AppConfiguration uses it.
        Return provider

    End Function

End Class ' AppConfig
