Partial Class frmSetup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tcSetup = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.lblCartId = New System.Windows.Forms.Label()
        Me.txtCartId = New System.Windows.Forms.TextBox()
        Me.gbIDType = New System.Windows.Forms.GroupBox()
        Me.rbBarCode = New System.Windows.Forms.RadioButton()
        Me.rbRFID = New System.Windows.Forms.RadioButton()
        Me.rbOCR = New System.Windows.Forms.RadioButton()
        Me.gbSetupType = New System.Windows.Forms.GroupBox()
        Me.rbToolCrib = New System.Windows.Forms.RadioButton()
        Me.rbFMEMonitor = New System.Windows.Forms.RadioButton()
        Me.chkUseWorkPackages = New System.Windows.Forms.CheckBox()
        Me.chkDemoMode = New System.Windows.Forms.CheckBox()
        Me.chkFullScreen = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.volSlide = New NAudio.Gui.VolumeSlider()
        Me.lblLogLevel = New System.Windows.Forms.Label()
        Me.cboLogLevel = New System.Windows.Forms.ComboBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.txtMessageTimOut = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpBeginDate = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtlogoFile = New System.Windows.Forms.TextBox()
        Me.btnLogoSelection = New System.Windows.Forms.Button()
        Me.gbMaintExpireRpt = New System.Windows.Forms.GroupBox()
        Me.chkEnableMaintenanceRpt = New System.Windows.Forms.CheckBox()
        Me.lblDayBeforeExpire = New System.Windows.Forms.Label()
        Me.nudDaysB4Expire = New System.Windows.Forms.NumericUpDown()
        Me.lblMaintRptSendTo = New System.Windows.Forms.Label()
        Me.txtMaintEmailAddress = New System.Windows.Forms.TextBox()
        Me.tpDatabase = New System.Windows.Forms.TabPage()
        Me.gbDatabaseSettings = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtServerName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDatabaseName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.btnSQLTest = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtToolFileLocation = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtToolFileName = New System.Windows.Forms.TextBox()
        Me.tpReadersUHF = New System.Windows.Forms.TabPage()
        Me.gbReaderType = New System.Windows.Forms.GroupBox()
        Me.optRG900 = New System.Windows.Forms.RadioButton()
        Me.optImpinj = New System.Windows.Forms.RadioButton()
        Me.gbRG900 = New System.Windows.Forms.GroupBox()
        Me.lblRG900SN = New System.Windows.Forms.Label()
        Me.txtRG900SN = New System.Windows.Forms.TextBox()
        Me.lblReaderPower = New System.Windows.Forms.Label()
        Me.nudPower = New System.Windows.Forms.NumericUpDown()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboComPort = New System.Windows.Forms.ComboBox()
        Me.chkUseUSB_UHF = New System.Windows.Forms.CheckBox()
        Me.btnAutoConfig = New System.Windows.Forms.Button()
        Me.gbImpinj = New System.Windows.Forms.GroupBox()
        Me.lblImpjIPAddress = New System.Windows.Forms.Label()
        Me.txtSetupIPAddress = New System.Windows.Forms.TextBox()
        Me.chkAntenna1 = New System.Windows.Forms.CheckBox()
        Me.lblAntenna1Pwr = New System.Windows.Forms.Label()
        Me.cmbTx1Power = New System.Windows.Forms.ComboBox()
        Me.lblAntenna1Sens = New System.Windows.Forms.Label()
        Me.cmbAnt1Sens = New System.Windows.Forms.ComboBox()
        Me.chkAntenna2 = New System.Windows.Forms.CheckBox()
        Me.lblAnt2Pwr = New System.Windows.Forms.Label()
        Me.cmbTx2Power = New System.Windows.Forms.ComboBox()
        Me.lblAnt2Sens = New System.Windows.Forms.Label()
        Me.cmbAnt2Sens = New System.Windows.Forms.ComboBox()
        Me.chkAntenna3 = New System.Windows.Forms.CheckBox()
        Me.lblAnt3Pwr = New System.Windows.Forms.Label()
        Me.cmbTx3Power = New System.Windows.Forms.ComboBox()
        Me.lblAnt3Sens = New System.Windows.Forms.Label()
        Me.cmbAnt3SEns = New System.Windows.Forms.ComboBox()
        Me.chkAntenna4 = New System.Windows.Forms.CheckBox()
        Me.lblAntenna4Pwr = New System.Windows.Forms.Label()
        Me.cmbTx4Power = New System.Windows.Forms.ComboBox()
        Me.lblAnt4Sens = New System.Windows.Forms.Label()
        Me.cmbAnt4Sens = New System.Windows.Forms.ComboBox()
        Me.tpEmail = New System.Windows.Forms.TabPage()
        Me.chkEnableEmailNotifications = New System.Windows.Forms.CheckBox()
        Me.lblSMTPServerName = New System.Windows.Forms.Label()
        Me.txtSMTPServerName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtEmailServerPort = New System.Windows.Forms.TextBox()
        Me.lblEmailUser = New System.Windows.Forms.Label()
        Me.txtServerUser = New System.Windows.Forms.TextBox()
        Me.lblEmailPW = New System.Windows.Forms.Label()
        Me.txtServerPW = New System.Windows.Forms.TextBox()
        Me.lblFromAdrs = New System.Windows.Forms.Label()
        Me.txtFromAddress = New System.Windows.Forms.TextBox()
        Me.lblToAddress = New System.Windows.Forms.Label()
        Me.txtToAddress = New System.Windows.Forms.TextBox()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.btnSendTestEmail = New System.Windows.Forms.Button()
        Me.tpEditNames = New System.Windows.Forms.TabPage()
        Me.lvEmployees = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.chkAdministrator = New System.Windows.Forms.CheckBox()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.btnSaveName = New System.Windows.Forms.Button()
        Me.btnSaveID = New System.Windows.Forms.Button()
        Me.btnAddNewEmployee = New System.Windows.Forms.Button()
        Me.btnDeleteEmployee = New System.Windows.Forms.Button()
        Me.tpActivation = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtLicenseKey = New System.Windows.Forms.TextBox()
        Me.btnClearLicense = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtActivationCode = New System.Windows.Forms.TextBox()
        Me.btnCheckLicense = New System.Windows.Forms.Button()
        Me.lblValidLicense = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.fbd = New System.Windows.Forms.FolderBrowserDialog()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.tcSetup.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.gbIDType.SuspendLayout()
        Me.gbSetupType.SuspendLayout()
        Me.gbMaintExpireRpt.SuspendLayout()
        Me.tpDatabase.SuspendLayout()
        Me.gbDatabaseSettings.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpReadersUHF.SuspendLayout()
        Me.gbReaderType.SuspendLayout()
        Me.gbRG900.SuspendLayout()
        Me.gbImpinj.SuspendLayout()
        Me.tpEmail.SuspendLayout()
        Me.tpEditNames.SuspendLayout()
        Me.tpActivation.SuspendLayout()
        CType(Me.nudDaysB4Expire, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcSetup
        '
        Me.tcSetup.TabPages.Add(Me.tpGeneral)
        Me.tcSetup.TabPages.Add(Me.tpDatabase)
        Me.tcSetup.TabPages.Add(Me.tpReadersUHF)
        Me.tcSetup.TabPages.Add(Me.tpEmail)
        Me.tcSetup.TabPages.Add(Me.tpEditNames)
        Me.tcSetup.TabPages.Add(Me.tpActivation)
        Me.tcSetup.Location = New System.Drawing.Point(12, 12)
        Me.tcSetup.Name = "tcSetup"
        Me.tcSetup.Size = New System.Drawing.Size(696, 485)
        Me.tcSetup.TabIndex = 0
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.lblCartId)
        Me.tpGeneral.Controls.Add(Me.txtCartId)
        Me.tpGeneral.Controls.Add(Me.gbIDType)
        Me.tpGeneral.Controls.Add(Me.gbSetupType)
        Me.tpGeneral.Controls.Add(Me.chkDemoMode)
        Me.tpGeneral.Controls.Add(Me.chkFullScreen)
        Me.tpGeneral.Controls.Add(Me.Label13)
        Me.tpGeneral.Controls.Add(Me.volSlide)
        Me.tpGeneral.Controls.Add(Me.lblLogLevel)
        Me.tpGeneral.Controls.Add(Me.cboLogLevel)
        Me.tpGeneral.Controls.Add(Me.lblMessage)
        Me.tpGeneral.Controls.Add(Me.txtMessageTimOut)
        Me.tpGeneral.Controls.Add(Me.Label11)
        Me.tpGeneral.Controls.Add(Me.dtpBeginDate)
        Me.tpGeneral.Controls.Add(Me.Label12)
        Me.tpGeneral.Controls.Add(Me.dtpEndDate)
        Me.tpGeneral.Controls.Add(Me.Label21)
        Me.tpGeneral.Controls.Add(Me.txtlogoFile)
        Me.tpGeneral.Controls.Add(Me.btnLogoSelection)
        Me.tpGeneral.Controls.Add(Me.gbMaintExpireRpt)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 25)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(688, 456)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'lblCartId
        '
        Me.lblCartId.AutoSize = True
        Me.lblCartId.Location = New System.Drawing.Point(15, 20)
        Me.lblCartId.Name = "lblCartId"
        Me.lblCartId.Size = New System.Drawing.Size(135, 16)
        Me.lblCartId.TabIndex = 0
        Me.lblCartId.Text = "Station (Cart) ID:"
        '
        'txtCartId
        '
        Me.txtCartId.Location = New System.Drawing.Point(170, 17)
        Me.txtCartId.Name = "txtCartId"
        Me.txtCartId.Size = New System.Drawing.Size(170, 22)
        Me.txtCartId.TabIndex = 1
        '
        'gbIDType
        '
        Me.gbIDType.Controls.Add(Me.rbBarCode)
        Me.gbIDType.Controls.Add(Me.rbRFID)
        Me.gbIDType.Controls.Add(Me.rbOCR)
        Me.gbIDType.Location = New System.Drawing.Point(15, 52)
        Me.gbIDType.Name = "gbIDType"
        Me.gbIDType.Size = New System.Drawing.Size(325, 58)
        Me.gbIDType.TabIndex = 2
        Me.gbIDType.Text = "Employee ID Type"
        '
        'rbBarCode
        '
        Me.rbBarCode.AutoSize = True
        Me.rbBarCode.Location = New System.Drawing.Point(15, 25)
        Me.rbBarCode.Name = "rbBarCode"
        Me.rbBarCode.Size = New System.Drawing.Size(82, 20)
        Me.rbBarCode.TabIndex = 0
        Me.rbBarCode.Text = "Bar Code"
        Me.rbBarCode.UseVisualStyleBackColor = True
        '
        'rbRFID
        '
        Me.rbRFID.AutoSize = True
        Me.rbRFID.Location = New System.Drawing.Point(125, 25)
        Me.rbRFID.Name = "rbRFID"
        Me.rbRFID.Size = New System.Drawing.Size(53, 20)
        Me.rbRFID.TabIndex = 1
        Me.rbRFID.Text = "RFID"
        Me.rbRFID.UseVisualStyleBackColor = True
        '
        'rbOCR
        '
        Me.rbOCR.AutoSize = True
        Me.rbOCR.Location = New System.Drawing.Point(225, 25)
        Me.rbOCR.Name = "rbOCR"
        Me.rbOCR.Size = New System.Drawing.Size(45, 20)
        Me.rbOCR.TabIndex = 2
        Me.rbOCR.Text = "OCR"
        Me.rbOCR.UseVisualStyleBackColor = True
        '
        'gbSetupType
        '
        Me.gbSetupType.Controls.Add(Me.rbToolCrib)
        Me.gbSetupType.Controls.Add(Me.rbFMEMonitor)
        Me.gbSetupType.Controls.Add(Me.chkUseWorkPackages)
        Me.gbSetupType.Location = New System.Drawing.Point(15, 120)
        Me.gbSetupType.Name = "gbSetupType"
        Me.gbSetupType.Size = New System.Drawing.Size(325, 85)
        Me.gbSetupType.TabIndex = 3
        Me.gbSetupType.Text = "Setup Type"
        '
        'rbToolCrib
        '
        Me.rbToolCrib.AutoSize = True
        Me.rbToolCrib.Location = New System.Drawing.Point(15, 25)
        Me.rbToolCrib.Name = "rbToolCrib"
        Me.rbToolCrib.Size = New System.Drawing.Size(89, 20)
        Me.rbToolCrib.TabIndex = 0
        Me.rbToolCrib.Text = "Tool Crib"
        Me.rbToolCrib.UseVisualStyleBackColor = True
        '
        'rbFMEMonitor
        '
        Me.rbFMEMonitor.AutoSize = True
        Me.rbFMEMonitor.Location = New System.Drawing.Point(125, 25)
        Me.rbFMEMonitor.Name = "rbFMEMonitor"
        Me.rbFMEMonitor.Size = New System.Drawing.Size(104, 20)
        Me.rbFMEMonitor.TabIndex = 1
        Me.rbFMEMonitor.Text = "FME Monitor"
        Me.rbFMEMonitor.UseVisualStyleBackColor = True
        '
        'chkUseWorkPackages
        '
        Me.chkUseWorkPackages.AutoSize = True
        Me.chkUseWorkPackages.Location = New System.Drawing.Point(15, 53)
        Me.chkUseWorkPackages.Name = "chkUseWorkPackages"
        Me.chkUseWorkPackages.Size = New System.Drawing.Size(148, 20)
        Me.chkUseWorkPackages.TabIndex = 2
        Me.chkUseWorkPackages.Text = "Use Work Packages"
        Me.chkUseWorkPackages.UseVisualStyleBackColor = True
        '
        'chkDemoMode
        '
        Me.chkDemoMode.AutoSize = True
        Me.chkDemoMode.Location = New System.Drawing.Point(15, 218)
        Me.chkDemoMode.Name = "chkDemoMode"
        Me.chkDemoMode.Size = New System.Drawing.Size(89, 20)
        Me.chkDemoMode.TabIndex = 4
        Me.chkDemoMode.Text = "Demo Mode"
        Me.chkDemoMode.UseVisualStyleBackColor = True
        '
        'chkFullScreen
        '
        Me.chkFullScreen.AutoSize = True
        Me.chkFullScreen.Location = New System.Drawing.Point(170, 218)
        Me.chkFullScreen.Name = "chkFullScreen"
        Me.chkFullScreen.Size = New System.Drawing.Size(104, 20)
        Me.chkFullScreen.TabIndex = 5
        Me.chkFullScreen.Text = "Full Screen"
        Me.chkFullScreen.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 255)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Volume:"
        '
        'volSlide
        '
        Me.volSlide.Location = New System.Drawing.Point(170, 252)
        Me.volSlide.Name = "volSlide"
        Me.volSlide.Size = New System.Drawing.Size(170, 22)
        Me.volSlide.TabIndex = 7
        '
        'lblLogLevel
        '
        Me.lblLogLevel.AutoSize = True
        Me.lblLogLevel.Location = New System.Drawing.Point(15, 290)
        Me.lblLogLevel.Name = "lblLogLevel"
        Me.lblLogLevel.Size = New System.Drawing.Size(77, 16)
        Me.lblLogLevel.TabIndex = 8
        Me.lblLogLevel.Text = "Log Level:"
        '
        'cboLogLevel
        '
        Me.cboLogLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLogLevel.FormattingEnabled = True
        Me.cboLogLevel.Items.AddRange(New Object() {"None", "Critical", "Error", "Warning", "Information", "Configuration"})
        Me.cboLogLevel.Location = New System.Drawing.Point(170, 287)
        Me.cboLogLevel.Name = "cboLogLevel"
        Me.cboLogLevel.Size = New System.Drawing.Size(170, 24)
        Me.cboLogLevel.TabIndex = 9
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(15, 325)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(164, 16)
        Me.lblMessage.TabIndex = 10
        Me.lblMessage.Text = "Message Timeout (sec):"
        '
        'txtMessageTimOut
        '
        Me.txtMessageTimOut.Location = New System.Drawing.Point(170, 322)
        Me.txtMessageTimOut.Name = "txtMessageTimOut"
        Me.txtMessageTimOut.Size = New System.Drawing.Size(60, 22)
        Me.txtMessageTimOut.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 360)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 16)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Begin Date:"
        '
        'dtpBeginDate
        '
        Me.dtpBeginDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBeginDate.Location = New System.Drawing.Point(170, 357)
        Me.dtpBeginDate.Name = "dtpBeginDate"
        Me.dtpBeginDate.Size = New System.Drawing.Size(170, 22)
        Me.dtpBeginDate.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 395)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 16)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "End Date:"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(170, 392)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(170, 22)
        Me.dtpEndDate.TabIndex = 15
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(365, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(98, 16)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "Company Logo:"
        '
        'txtlogoFile
        '
        Me.txtlogoFile.Location = New System.Drawing.Point(365, 42)
        Me.txtlogoFile.Name = "txtlogoFile"
        Me.txtlogoFile.Size = New System.Drawing.Size(265, 22)
        Me.txtlogoFile.TabIndex = 17
        '
        'btnLogoSelection
        '
        Me.btnLogoSelection.Location = New System.Drawing.Point(636, 40)
        Me.btnLogoSelection.Name = "btnLogoSelection"
        Me.btnLogoSelection.Size = New System.Drawing.Size(36, 26)
        Me.btnLogoSelection.TabIndex = 18
        Me.btnLogoSelection.Text = "..."
        Me.btnLogoSelection.UseVisualStyleBackColor = True
        '
        'gbMaintExpireRpt
        '
        Me.gbMaintExpireRpt.Controls.Add(Me.chkEnableMaintenanceRpt)
        Me.gbMaintExpireRpt.Controls.Add(Me.lblDayBeforeExpire)
        Me.gbMaintExpireRpt.Controls.Add(Me.nudDaysB4Expire)
        Me.gbMaintExpireRpt.Controls.Add(Me.lblMaintRptSendTo)
        Me.gbMaintExpireRpt.Controls.Add(Me.txtMaintEmailAddress)
        Me.gbMaintExpireRpt.Location = New System.Drawing.Point(365, 80)
        Me.gbMaintExpireRpt.Name = "gbMaintExpireRpt"
        Me.gbMaintExpireRpt.Size = New System.Drawing.Size(307, 125)
        Me.gbMaintExpireRpt.TabIndex = 19
        Me.gbMaintExpireRpt.Text = "Maintenance Expiration Report"
        '
        'chkEnableMaintenanceRpt
        '
        Me.chkEnableMaintenanceRpt.AutoSize = True
        Me.chkEnableMaintenanceRpt.Location = New System.Drawing.Point(15, 25)
        Me.chkEnableMaintenanceRpt.Name = "chkEnableMaintenanceRpt"
        Me.chkEnableMaintenanceRpt.Size = New System.Drawing.Size(104, 20)
        Me.chkEnableMaintenanceRpt.TabIndex = 0
        Me.chkEnableMaintenanceRpt.Text = "Send Report"
        Me.chkEnableMaintenanceRpt.UseVisualStyleBackColor = True
        '
        'lblDayBeforeExpire
        '
        Me.lblDayBeforeExpire.AutoSize = True
        Me.lblDayBeforeExpire.Location = New System.Drawing.Point(15, 58)
        Me.lblDayBeforeExpire.Name = "lblDayBeforeExpire"
        Me.lblDayBeforeExpire.Size = New System.Drawing.Size(171, 16)
        Me.lblDayBeforeExpire.TabIndex = 1
        Me.lblDayBeforeExpire.Text = "Days Before Expiration:"
        '
        'nudDaysB4Expire
        '
        Me.nudDaysB4Expire.Location = New System.Drawing.Point(190, 55)
        Me.nudDaysB4Expire.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.nudDaysB4Expire.Name = "nudDaysB4Expire"
        Me.nudDaysB4Expire.Size = New System.Drawing.Size(70, 22)
        Me.nudDaysB4Expire.TabIndex = 2
        '
        'lblMaintRptSendTo
        '
        Me.lblMaintRptSendTo.AutoSize = True
        Me.lblMaintRptSendTo.Location = New System.Drawing.Point(15, 92)
        Me.lblMaintRptSendTo.Name = "lblMaintRptSendTo"
        Me.lblMaintRptSendTo.Size = New System.Drawing.Size(62, 16)
        Me.lblMaintRptSendTo.TabIndex = 3
        Me.lblMaintRptSendTo.Text = "Send To:"
        '
        'txtMaintEmailAddress
        '
        Me.txtMaintEmailAddress.Location = New System.Drawing.Point(85, 89)
        Me.txtMaintEmailAddress.Name = "txtMaintEmailAddress"
        Me.txtMaintEmailAddress.Size = New System.Drawing.Size(205, 22)
        Me.txtMaintEmailAddress.TabIndex = 4
        '
        'tpDatabase
        '
        Me.tpDatabase.Controls.Add(Me.gbDatabaseSettings)
        Me.tpDatabase.Controls.Add(Me.GroupBox2)
        Me.tpDatabase.Location = New System.Drawing.Point(4, 25)
        Me.tpDatabase.Name = "tpDatabase"
        Me.tpDatabase.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDatabase.Size = New System.Drawing.Size(688, 456)
        Me.tpDatabase.TabIndex = 1
        Me.tpDatabase.Text = "Database"
        Me.tpDatabase.UseVisualStyleBackColor = True
        '
        'gbDatabaseSettings
        '
        Me.gbDatabaseSettings.Controls.Add(Me.Label4)
        Me.gbDatabaseSettings.Controls.Add(Me.txtServerName)
        Me.gbDatabaseSettings.Controls.Add(Me.Label5)
        Me.gbDatabaseSettings.Controls.Add(Me.txtDatabaseName)
        Me.gbDatabaseSettings.Controls.Add(Me.Label6)
        Me.gbDatabaseSettings.Controls.Add(Me.txtUserID)
        Me.gbDatabaseSettings.Controls.Add(Me.Label7)
        Me.gbDatabaseSettings.Controls.Add(Me.txtPassword)
        Me.gbDatabaseSettings.Controls.Add(Me.btnSQLTest)
        Me.gbDatabaseSettings.Location = New System.Drawing.Point(15, 15)
        Me.gbDatabaseSettings.Name = "gbDatabaseSettings"
        Me.gbDatabaseSettings.Size = New System.Drawing.Size(455, 210)
        Me.gbDatabaseSettings.TabIndex = 0
        Me.gbDatabaseSettings.Text = "SQL Server"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Server Name:"
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(140, 30)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(295, 22)
        Me.txtServerName.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 67)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Database Name:"
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Location = New System.Drawing.Point(140, 64)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.Size = New System.Drawing.Size(295, 22)
        Me.txtDatabaseName.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 101)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "User ID:"
        '
        'txtUserID
        '
        Me.txtUserID.Location = New System.Drawing.Point(140, 98)
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(295, 22)
        Me.txtUserID.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 16)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Password:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(140, 132)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(295, 22)
        Me.txtPassword.TabIndex = 7
        '
        'btnSQLTest
        '
        Me.btnSQLTest.Location = New System.Drawing.Point(140, 165)
        Me.btnSQLTest.Name = "btnSQLTest"
        Me.btnSQLTest.Size = New System.Drawing.Size(150, 30)
        Me.btnSQLTest.TabIndex = 8
        Me.btnSQLTest.Text = "Test Connection"
        Me.btnSQLTest.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtToolFileLocation)
        Me.GroupBox2.Controls.Add(Me.btnBrowse)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtToolFileName)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 240)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(655, 100)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Tool File"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "File Location:"
        '
        'txtToolFileLocation
        '
        Me.txtToolFileLocation.Location = New System.Drawing.Point(140, 30)
        Me.txtToolFileLocation.Name = "txtToolFileLocation"
        Me.txtToolFileLocation.Size = New System.Drawing.Size(420, 22)
        Me.txtToolFileLocation.TabIndex = 1
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(570, 28)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(70, 26)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "File Name:"
        '
        'txtToolFileName
        '
        Me.txtToolFileName.Location = New System.Drawing.Point(140, 64)
        Me.txtToolFileName.Name = "txtToolFileName"
        Me.txtToolFileName.Size = New System.Drawing.Size(240, 22)
        Me.txtToolFileName.TabIndex = 4
        '
        'tpReadersUHF
        '
        Me.tpReadersUHF.Controls.Add(Me.gbReaderType)
        Me.tpReadersUHF.Controls.Add(Me.gbRG900)
        Me.tpReadersUHF.Controls.Add(Me.gbImpinj)
        Me.tpReadersUHF.Location = New System.Drawing.Point(4, 25)
        Me.tpReadersUHF.Name = "tpReadersUHF"
        Me.tpReadersUHF.Padding = New System.Windows.Forms.Padding(3)
        Me.tpReadersUHF.Size = New System.Drawing.Size(688, 456)
        Me.tpReadersUHF.TabIndex = 2
        Me.tpReadersUHF.Text = "RFID Reader"
        Me.tpReadersUHF.UseVisualStyleBackColor = True
        '
        'gbReaderType
        '
        Me.gbReaderType.Controls.Add(Me.optRG900)
        Me.gbReaderType.Controls.Add(Me.optImpinj)
        Me.gbReaderType.Location = New System.Drawing.Point(15, 10)
        Me.gbReaderType.Name = "gbReaderType"
        Me.gbReaderType.Size = New System.Drawing.Size(655, 55)
        Me.gbReaderType.TabIndex = 0
        Me.gbReaderType.Text = "Reader Type"
        '
        'optRG900
        '
        Me.optRG900.AutoSize = True
        Me.optRG900.Location = New System.Drawing.Point(15, 22)
        Me.optRG900.Name = "optRG900"
        Me.optRG900.Size = New System.Drawing.Size(60, 20)
        Me.optRG900.TabIndex = 0
        Me.optRG900.Text = "RG900"
        Me.optRG900.UseVisualStyleBackColor = True
        '
        'optImpinj
        '
        Me.optImpinj.AutoSize = True
        Me.optImpinj.Location = New System.Drawing.Point(150, 22)
        Me.optImpinj.Name = "optImpinj"
        Me.optImpinj.Size = New System.Drawing.Size(67, 20)
        Me.optImpinj.TabIndex = 1
        Me.optImpinj.Text = "Impinj"
        Me.optImpinj.UseVisualStyleBackColor = True
        '
        'gbRG900
        '
        Me.gbRG900.Controls.Add(Me.lblRG900SN)
        Me.gbRG900.Controls.Add(Me.txtRG900SN)
        Me.gbRG900.Controls.Add(Me.lblReaderPower)
        Me.gbRG900.Controls.Add(Me.nudPower)
        Me.gbRG900.Controls.Add(Me.Label22)
        Me.gbRG900.Controls.Add(Me.cboComPort)
        Me.gbRG900.Controls.Add(Me.chkUseUSB_UHF)
        Me.gbRG900.Controls.Add(Me.btnAutoConfig)
        Me.gbRG900.Location = New System.Drawing.Point(15, 75)
        Me.gbRG900.Name = "gbRG900"
        Me.gbRG900.Size = New System.Drawing.Size(655, 175)
        Me.gbRG900.TabIndex = 1
        Me.gbRG900.Text = "RG900 Reader"
        '
        'lblRG900SN
        '
        Me.lblRG900SN.AutoSize = True
        Me.lblRG900SN.Location = New System.Drawing.Point(15, 33)
        Me.lblRG900SN.Name = "lblRG900SN"
        Me.lblRG900SN.Size = New System.Drawing.Size(106, 16)
        Me.lblRG900SN.TabIndex = 0
        Me.lblRG900SN.Text = "Serial Number:"
        '
        'txtRG900SN
        '
        Me.txtRG900SN.Location = New System.Drawing.Point(150, 30)
        Me.txtRG900SN.Name = "txtRG900SN"
        Me.txtRG900SN.Size = New System.Drawing.Size(200, 22)
        Me.txtRG900SN.TabIndex = 1
        '
        'lblReaderPower
        '
        Me.lblReaderPower.AutoSize = True
        Me.lblReaderPower.Location = New System.Drawing.Point(15, 67)
        Me.lblReaderPower.Name = "lblReaderPower"
        Me.lblReaderPower.Size = New System.Drawing.Size(113, 16)
        Me.lblReaderPower.TabIndex = 2
        Me.lblReaderPower.Text = "Tx Power (dBm):"
        '
        'nudPower
        '
        Me.nudPower.DecimalPlaces = 1
        Me.nudPower.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudPower.Location = New System.Drawing.Point(150, 64)
        Me.nudPower.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.nudPower.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudPower.Name = "nudPower"
        Me.nudPower.Size = New System.Drawing.Size(80, 22)
        Me.nudPower.TabIndex = 3
        Me.nudPower.Value = New Decimal(New Integer() {22, 0, 0, 0})
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 101)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(69, 16)
        Me.Label22.TabIndex = 4
        Me.Label22.Text = "COM Port:"
        '
        'cboComPort
        '
        Me.cboComPort.FormattingEnabled = True
        Me.cboComPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8"})
        Me.cboComPort.Location = New System.Drawing.Point(150, 98)
        Me.cboComPort.Name = "cboComPort"
        Me.cboComPort.Size = New System.Drawing.Size(100, 24)
        Me.cboComPort.TabIndex = 5
        '
        'chkUseUSB_UHF
        '
        Me.chkUseUSB_UHF.AutoSize = True
        Me.chkUseUSB_UHF.Location = New System.Drawing.Point(270, 100)
        Me.chkUseUSB_UHF.Name = "chkUseUSB_UHF"
        Me.chkUseUSB_UHF.Size = New System.Drawing.Size(75, 20)
        Me.chkUseUSB_UHF.TabIndex = 6
        Me.chkUseUSB_UHF.Text = "Use USB"
        Me.chkUseUSB_UHF.UseVisualStyleBackColor = True
        '
        'btnAutoConfig
        '
        Me.btnAutoConfig.Location = New System.Drawing.Point(150, 132)
        Me.btnAutoConfig.Name = "btnAutoConfig"
        Me.btnAutoConfig.Size = New System.Drawing.Size(150, 30)
        Me.btnAutoConfig.TabIndex = 7
        Me.btnAutoConfig.Text = "Auto Config"
        Me.btnAutoConfig.UseVisualStyleBackColor = True
        '
        'gbImpinj
        '
        Me.gbImpinj.Controls.Add(Me.lblImpjIPAddress)
        Me.gbImpinj.Controls.Add(Me.txtSetupIPAddress)
        Me.gbImpinj.Controls.Add(Me.chkAntenna1)
        Me.gbImpinj.Controls.Add(Me.lblAntenna1Pwr)
        Me.gbImpinj.Controls.Add(Me.cmbTx1Power)
        Me.gbImpinj.Controls.Add(Me.lblAntenna1Sens)
        Me.gbImpinj.Controls.Add(Me.cmbAnt1Sens)
        Me.gbImpinj.Controls.Add(Me.chkAntenna2)
        Me.gbImpinj.Controls.Add(Me.lblAnt2Pwr)
        Me.gbImpinj.Controls.Add(Me.cmbTx2Power)
        Me.gbImpinj.Controls.Add(Me.lblAnt2Sens)
        Me.gbImpinj.Controls.Add(Me.cmbAnt2Sens)
        Me.gbImpinj.Controls.Add(Me.chkAntenna3)
        Me.gbImpinj.Controls.Add(Me.lblAnt3Pwr)
        Me.gbImpinj.Controls.Add(Me.cmbTx3Power)
        Me.gbImpinj.Controls.Add(Me.lblAnt3Sens)
        Me.gbImpinj.Controls.Add(Me.cmbAnt3SEns)
        Me.gbImpinj.Controls.Add(Me.chkAntenna4)
        Me.gbImpinj.Controls.Add(Me.lblAntenna4Pwr)
        Me.gbImpinj.Controls.Add(Me.cmbTx4Power)
        Me.gbImpinj.Controls.Add(Me.lblAnt4Sens)
        Me.gbImpinj.Controls.Add(Me.cmbAnt4Sens)
        Me.gbImpinj.Location = New System.Drawing.Point(15, 75)
        Me.gbImpinj.Name = "gbImpinj"
        Me.gbImpinj.Size = New System.Drawing.Size(655, 230)
        Me.gbImpinj.TabIndex = 2
        Me.gbImpinj.Text = "Impinj Reader"
        '
        'lblImpjIPAddress
        '
        Me.lblImpjIPAddress.AutoSize = True
        Me.lblImpjIPAddress.Location = New System.Drawing.Point(15, 33)
        Me.lblImpjIPAddress.Name = "lblImpjIPAddress"
        Me.lblImpjIPAddress.Size = New System.Drawing.Size(135, 16)
        Me.lblImpjIPAddress.TabIndex = 0
        Me.lblImpjIPAddress.Text = "Reader IP Address:"
        '
        'txtSetupIPAddress
        '
        Me.txtSetupIPAddress.Location = New System.Drawing.Point(160, 30)
        Me.txtSetupIPAddress.Name = "txtSetupIPAddress"
        Me.txtSetupIPAddress.Size = New System.Drawing.Size(200, 22)
        Me.txtSetupIPAddress.TabIndex = 1
        '
        'chkAntenna1
        '
        Me.chkAntenna1.AutoSize = True
        Me.chkAntenna1.Location = New System.Drawing.Point(15, 77)
        Me.chkAntenna1.Name = "chkAntenna1"
        Me.chkAntenna1.Size = New System.Drawing.Size(89, 20)
        Me.chkAntenna1.TabIndex = 2
        Me.chkAntenna1.Text = "Antenna 1"
        Me.chkAntenna1.UseVisualStyleBackColor = True
        '
        'lblAntenna1Pwr
        '
        Me.lblAntenna1Pwr.AutoSize = True
        Me.lblAntenna1Pwr.Location = New System.Drawing.Point(130, 79)
        Me.lblAntenna1Pwr.Name = "lblAntenna1Pwr"
        Me.lblAntenna1Pwr.Size = New System.Drawing.Size(113, 16)
        Me.lblAntenna1Pwr.TabIndex = 3
        Me.lblAntenna1Pwr.Text = "Tx Power (dBm):"
        '
        'cmbTx1Power
        '
        Me.cmbTx1Power.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTx1Power.FormattingEnabled = True
        Me.cmbTx1Power.Location = New System.Drawing.Point(255, 75)
        Me.cmbTx1Power.Name = "cmbTx1Power"
        Me.cmbTx1Power.Size = New System.Drawing.Size(80, 24)
        Me.cmbTx1Power.TabIndex = 4
        '
        'lblAntenna1Sens
        '
        Me.lblAntenna1Sens.AutoSize = True
        Me.lblAntenna1Sens.Location = New System.Drawing.Point(370, 79)
        Me.lblAntenna1Sens.Name = "lblAntenna1Sens"
        Me.lblAntenna1Sens.Size = New System.Drawing.Size(135, 16)
        Me.lblAntenna1Sens.TabIndex = 5
        Me.lblAntenna1Sens.Text = "Sensitivity (dBm):"
        '
        'cmbAnt1Sens
        '
        Me.cmbAnt1Sens.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnt1Sens.FormattingEnabled = True
        Me.cmbAnt1Sens.Location = New System.Drawing.Point(505, 75)
        Me.cmbAnt1Sens.Name = "cmbAnt1Sens"
        Me.cmbAnt1Sens.Size = New System.Drawing.Size(80, 24)
        Me.cmbAnt1Sens.TabIndex = 6
        '
        'chkAntenna2
        '
        Me.chkAntenna2.AutoSize = True
        Me.chkAntenna2.Location = New System.Drawing.Point(15, 113)
        Me.chkAntenna2.Name = "chkAntenna2"
        Me.chkAntenna2.Size = New System.Drawing.Size(89, 20)
        Me.chkAntenna2.TabIndex = 7
        Me.chkAntenna2.Text = "Antenna 2"
        Me.chkAntenna2.UseVisualStyleBackColor = True
        '
        'lblAnt2Pwr
        '
        Me.lblAnt2Pwr.AutoSize = True
        Me.lblAnt2Pwr.Location = New System.Drawing.Point(130, 115)
        Me.lblAnt2Pwr.Name = "lblAnt2Pwr"
        Me.lblAnt2Pwr.Size = New System.Drawing.Size(113, 16)
        Me.lblAnt2Pwr.TabIndex = 8
        Me.lblAnt2Pwr.Text = "Tx Power (dBm):"
        '
        'cmbTx2Power
        '
        Me.cmbTx2Power.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTx2Power.FormattingEnabled = True
        Me.cmbTx2Power.Location = New System.Drawing.Point(255, 111)
        Me.cmbTx2Power.Name = "cmbTx2Power"
        Me.cmbTx2Power.Size = New System.Drawing.Size(80, 24)
        Me.cmbTx2Power.TabIndex = 9
        '
        'lblAnt2Sens
        '
        Me.lblAnt2Sens.AutoSize = True
        Me.lblAnt2Sens.Location = New System.Drawing.Point(370, 115)
        Me.lblAnt2Sens.Name = "lblAnt2Sens"
        Me.lblAnt2Sens.Size = New System.Drawing.Size(135, 16)
        Me.lblAnt2Sens.TabIndex = 10
        Me.lblAnt2Sens.Text = "Sensitivity (dBm):"
        '
        'cmbAnt2Sens
        '
        Me.cmbAnt2Sens.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnt2Sens.FormattingEnabled = True
        Me.cmbAnt2Sens.Location = New System.Drawing.Point(505, 111)
        Me.cmbAnt2Sens.Name = "cmbAnt2Sens"
        Me.cmbAnt2Sens.Size = New System.Drawing.Size(80, 24)
        Me.cmbAnt2Sens.TabIndex = 11
        '
        'chkAntenna3
        '
        Me.chkAntenna3.AutoSize = True
        Me.chkAntenna3.Location = New System.Drawing.Point(15, 149)
        Me.chkAntenna3.Name = "chkAntenna3"
        Me.chkAntenna3.Size = New System.Drawing.Size(89, 20)
        Me.chkAntenna3.TabIndex = 12
        Me.chkAntenna3.Text = "Antenna 3"
        Me.chkAntenna3.UseVisualStyleBackColor = True
        '
        'lblAnt3Pwr
        '
        Me.lblAnt3Pwr.AutoSize = True
        Me.lblAnt3Pwr.Location = New System.Drawing.Point(130, 151)
        Me.lblAnt3Pwr.Name = "lblAnt3Pwr"
        Me.lblAnt3Pwr.Size = New System.Drawing.Size(113, 16)
        Me.lblAnt3Pwr.TabIndex = 13
        Me.lblAnt3Pwr.Text = "Tx Power (dBm):"
        '
        'cmbTx3Power
        '
        Me.cmbTx3Power.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTx3Power.FormattingEnabled = True
        Me.cmbTx3Power.Location = New System.Drawing.Point(255, 147)
        Me.cmbTx3Power.Name = "cmbTx3Power"
        Me.cmbTx3Power.Size = New System.Drawing.Size(80, 24)
        Me.cmbTx3Power.TabIndex = 14
        '
        'lblAnt3Sens
        '
        Me.lblAnt3Sens.AutoSize = True
        Me.lblAnt3Sens.Location = New System.Drawing.Point(370, 151)
        Me.lblAnt3Sens.Name = "lblAnt3Sens"
        Me.lblAnt3Sens.Size = New System.Drawing.Size(135, 16)
        Me.lblAnt3Sens.TabIndex = 15
        Me.lblAnt3Sens.Text = "Sensitivity (dBm):"
        '
        'cmbAnt3SEns
        '
        Me.cmbAnt3SEns.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnt3SEns.FormattingEnabled = True
        Me.cmbAnt3SEns.Location = New System.Drawing.Point(505, 147)
        Me.cmbAnt3SEns.Name = "cmbAnt3SEns"
        Me.cmbAnt3SEns.Size = New System.Drawing.Size(80, 24)
        Me.cmbAnt3SEns.TabIndex = 16
        '
        'chkAntenna4
        '
        Me.chkAntenna4.AutoSize = True
        Me.chkAntenna4.Location = New System.Drawing.Point(15, 185)
        Me.chkAntenna4.Name = "chkAntenna4"
        Me.chkAntenna4.Size = New System.Drawing.Size(89, 20)
        Me.chkAntenna4.TabIndex = 17
        Me.chkAntenna4.Text = "Antenna 4"
        Me.chkAntenna4.UseVisualStyleBackColor = True
        '
        'lblAntenna4Pwr
        '
        Me.lblAntenna4Pwr.AutoSize = True
        Me.lblAntenna4Pwr.Location = New System.Drawing.Point(130, 187)
        Me.lblAntenna4Pwr.Name = "lblAntenna4Pwr"
        Me.lblAntenna4Pwr.Size = New System.Drawing.Size(113, 16)
        Me.lblAntenna4Pwr.TabIndex = 18
        Me.lblAntenna4Pwr.Text = "Tx Power (dBm):"
        '
        'cmbTx4Power
        '
        Me.cmbTx4Power.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTx4Power.FormattingEnabled = True
        Me.cmbTx4Power.Location = New System.Drawing.Point(255, 183)
        Me.cmbTx4Power.Name = "cmbTx4Power"
        Me.cmbTx4Power.Size = New System.Drawing.Size(80, 24)
        Me.cmbTx4Power.TabIndex = 19
        '
        'lblAnt4Sens
        '
        Me.lblAnt4Sens.AutoSize = True
        Me.lblAnt4Sens.Location = New System.Drawing.Point(370, 187)
        Me.lblAnt4Sens.Name = "lblAnt4Sens"
        Me.lblAnt4Sens.Size = New System.Drawing.Size(135, 16)
        Me.lblAnt4Sens.TabIndex = 20
        Me.lblAnt4Sens.Text = "Sensitivity (dBm):"
        '
        'cmbAnt4Sens
        '
        Me.cmbAnt4Sens.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnt4Sens.FormattingEnabled = True
        Me.cmbAnt4Sens.Location = New System.Drawing.Point(505, 183)
        Me.cmbAnt4Sens.Name = "cmbAnt4Sens"
        Me.cmbAnt4Sens.Size = New System.Drawing.Size(80, 24)
        Me.cmbAnt4Sens.TabIndex = 21
        '
        'tpEmail
        '
        Me.tpEmail.Controls.Add(Me.chkEnableEmailNotifications)
        Me.tpEmail.Controls.Add(Me.lblSMTPServerName)
        Me.tpEmail.Controls.Add(Me.txtSMTPServerName)
        Me.tpEmail.Controls.Add(Me.Label9)
        Me.tpEmail.Controls.Add(Me.txtEmailServerPort)
        Me.tpEmail.Controls.Add(Me.lblEmailUser)
        Me.tpEmail.Controls.Add(Me.txtServerUser)
        Me.tpEmail.Controls.Add(Me.lblEmailPW)
        Me.tpEmail.Controls.Add(Me.txtServerPW)
        Me.tpEmail.Controls.Add(Me.lblFromAdrs)
        Me.tpEmail.Controls.Add(Me.txtFromAddress)
        Me.tpEmail.Controls.Add(Me.lblToAddress)
        Me.tpEmail.Controls.Add(Me.txtToAddress)
        Me.tpEmail.Controls.Add(Me.lblSubject)
        Me.tpEmail.Controls.Add(Me.txtSubject)
        Me.tpEmail.Controls.Add(Me.btnSendTestEmail)
        Me.tpEmail.Location = New System.Drawing.Point(4, 25)
        Me.tpEmail.Name = "tpEmail"
        Me.tpEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEmail.Size = New System.Drawing.Size(688, 456)
        Me.tpEmail.TabIndex = 3
        Me.tpEmail.Text = "E-mail"
        Me.tpEmail.UseVisualStyleBackColor = True
        '
        'chkEnableEmailNotifications
        '
        Me.chkEnableEmailNotifications.AutoSize = True
        Me.chkEnableEmailNotifications.Location = New System.Drawing.Point(15, 15)
        Me.chkEnableEmailNotifications.Name = "chkEnableEmailNotifications"
        Me.chkEnableEmailNotifications.Size = New System.Drawing.Size(221, 20)
        Me.chkEnableEmailNotifications.TabIndex = 0
        Me.chkEnableEmailNotifications.Text = "Enable E-mail Notifications"
        Me.chkEnableEmailNotifications.UseVisualStyleBackColor = True
        '
        'lblSMTPServerName
        '
        Me.lblSMTPServerName.AutoSize = True
        Me.lblSMTPServerName.Location = New System.Drawing.Point(15, 53)
        Me.lblSMTPServerName.Name = "lblSMTPServerName"
        Me.lblSMTPServerName.Size = New System.Drawing.Size(91, 16)
        Me.lblSMTPServerName.TabIndex = 1
        Me.lblSMTPServerName.Text = "SMTP Server:"
        '
        'txtSMTPServerName
        '
        Me.txtSMTPServerName.Location = New System.Drawing.Point(160, 50)
        Me.txtSMTPServerName.Name = "txtSMTPServerName"
        Me.txtSMTPServerName.Size = New System.Drawing.Size(300, 22)
        Me.txtSMTPServerName.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Port:"
        '
        'txtEmailServerPort
        '
        Me.txtEmailServerPort.Location = New System.Drawing.Point(160, 84)
        Me.txtEmailServerPort.Name = "txtEmailServerPort"
        Me.txtEmailServerPort.Size = New System.Drawing.Size(70, 22)
        Me.txtEmailServerPort.TabIndex = 4
        '
        'lblEmailUser
        '
        Me.lblEmailUser.AutoSize = True
        Me.lblEmailUser.Location = New System.Drawing.Point(15, 121)
        Me.lblEmailUser.Name = "lblEmailUser"
        Me.lblEmailUser.Size = New System.Drawing.Size(77, 16)
        Me.lblEmailUser.TabIndex = 5
        Me.lblEmailUser.Text = "User Name:"
        '
        'txtServerUser
        '
        Me.txtServerUser.Location = New System.Drawing.Point(160, 118)
        Me.txtServerUser.Name = "txtServerUser"
        Me.txtServerUser.Size = New System.Drawing.Size(300, 22)
        Me.txtServerUser.TabIndex = 6
        '
        'lblEmailPW
        '
        Me.lblEmailPW.AutoSize = True
        Me.lblEmailPW.Location = New System.Drawing.Point(15, 155)
        Me.lblEmailPW.Name = "lblEmailPW"
        Me.lblEmailPW.Size = New System.Drawing.Size(69, 16)
        Me.lblEmailPW.TabIndex = 7
        Me.lblEmailPW.Text = "Password:"
        '
        'txtServerPW
        '
        Me.txtServerPW.Location = New System.Drawing.Point(160, 152)
        Me.txtServerPW.Name = "txtServerPW"
        Me.txtServerPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtServerPW.Size = New System.Drawing.Size(300, 22)
        Me.txtServerPW.TabIndex = 8
        '
        'lblFromAdrs
        '
        Me.lblFromAdrs.AutoSize = True
        Me.lblFromAdrs.Location = New System.Drawing.Point(15, 189)
        Me.lblFromAdrs.Name = "lblFromAdrs"
        Me.lblFromAdrs.Size = New System.Drawing.Size(98, 16)
        Me.lblFromAdrs.TabIndex = 9
        Me.lblFromAdrs.Text = "From Address:"
        '
        'txtFromAddress
        '
        Me.txtFromAddress.Location = New System.Drawing.Point(160, 186)
        Me.txtFromAddress.Name = "txtFromAddress"
        Me.txtFromAddress.Size = New System.Drawing.Size(300, 22)
        Me.txtFromAddress.TabIndex = 10
        '
        'lblToAddress
        '
        Me.lblToAddress.AutoSize = True
        Me.lblToAddress.Location = New System.Drawing.Point(15, 223)
        Me.lblToAddress.Name = "lblToAddress"
        Me.lblToAddress.Size = New System.Drawing.Size(113, 16)
        Me.lblToAddress.TabIndex = 11
        Me.lblToAddress.Text = "To Address(es):"
        '
        'txtToAddress
        '
        Me.txtToAddress.Location = New System.Drawing.Point(160, 220)
        Me.txtToAddress.Name = "txtToAddress"
        Me.txtToAddress.Size = New System.Drawing.Size(500, 22)
        Me.txtToAddress.TabIndex = 12
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.Location = New System.Drawing.Point(15, 257)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(62, 16)
        Me.lblSubject.TabIndex = 13
        Me.lblSubject.Text = "Subject:"
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(160, 254)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(500, 22)
        Me.txtSubject.TabIndex = 14
        '
        'btnSendTestEmail
        '
        Me.btnSendTestEmail.Location = New System.Drawing.Point(160, 295)
        Me.btnSendTestEmail.Name = "btnSendTestEmail"
        Me.btnSendTestEmail.Size = New System.Drawing.Size(160, 30)
        Me.btnSendTestEmail.TabIndex = 15
        Me.btnSendTestEmail.Text = "Send Test Email"
        Me.btnSendTestEmail.UseVisualStyleBackColor = True
        '
        'tpEditNames
        '
        Me.tpEditNames.Controls.Add(Me.lvEmployees)
        Me.tpEditNames.Controls.Add(Me.Label1)
        Me.tpEditNames.Controls.Add(Me.txtFirstName)
        Me.tpEditNames.Controls.Add(Me.Label8)
        Me.tpEditNames.Controls.Add(Me.txtLastName)
        Me.tpEditNames.Controls.Add(Me.chkAdministrator)
        Me.tpEditNames.Controls.Add(Me.chkActive)
        Me.tpEditNames.Controls.Add(Me.btnSaveName)
        Me.tpEditNames.Controls.Add(Me.btnSaveID)
        Me.tpEditNames.Controls.Add(Me.btnAddNewEmployee)
        Me.tpEditNames.Controls.Add(Me.btnDeleteEmployee)
        Me.tpEditNames.Location = New System.Drawing.Point(4, 25)
        Me.tpEditNames.Name = "tpEditNames"
        Me.tpEditNames.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEditNames.Size = New System.Drawing.Size(688, 456)
        Me.tpEditNames.TabIndex = 4
        Me.tpEditNames.Text = "Employees"
        Me.tpEditNames.UseVisualStyleBackColor = True
        '
        'lvEmployees
        '
        Me.lvEmployees.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvEmployees.FullRowSelect = True
        Me.lvEmployees.HideSelection = False
        Me.lvEmployees.Location = New System.Drawing.Point(15, 15)
        Me.lvEmployees.MultiSelect = False
        Me.lvEmployees.Name = "lvEmployees"
        Me.lvEmployees.Size = New System.Drawing.Size(300, 425)
        Me.lvEmployees.TabIndex = 0
        Me.lvEmployees.UseCompatibleStateImageBehavior = False
        Me.lvEmployees.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Employee"
        Me.ColumnHeader1.Width = 275
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(335, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "First Name:"
        '
        'txtFirstName
        '
        Me.txtFirstName.Location = New System.Drawing.Point(430, 17)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(240, 22)
        Me.txtFirstName.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(335, 54)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Last Name:"
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(430, 51)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(240, 22)
        Me.txtLastName.TabIndex = 4
        '
        'chkAdministrator
        '
        Me.chkAdministrator.AutoSize = True
        Me.chkAdministrator.Location = New System.Drawing.Point(430, 85)
        Me.chkAdministrator.Name = "chkAdministrator"
        Me.chkAdministrator.Size = New System.Drawing.Size(118, 20)
        Me.chkAdministrator.TabIndex = 5
        Me.chkAdministrator.Text = "Administrator"
        Me.chkAdministrator.UseVisualStyleBackColor = True
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(570, 85)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(67, 20)
        Me.chkActive.TabIndex = 6
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'btnSaveName
        '
        Me.btnSaveName.Location = New System.Drawing.Point(430, 118)
        Me.btnSaveName.Name = "btnSaveName"
        Me.btnSaveName.Size = New System.Drawing.Size(115, 30)
        Me.btnSaveName.TabIndex = 7
        Me.btnSaveName.Text = "Save"
        Me.btnSaveName.UseVisualStyleBackColor = True
        '
        'btnSaveID
        '
        Me.btnSaveID.Location = New System.Drawing.Point(555, 118)
        Me.btnSaveID.Name = "btnSaveID"
        Me.btnSaveID.Size = New System.Drawing.Size(115, 30)
        Me.btnSaveID.TabIndex = 8
        Me.btnSaveID.Text = "Save ID"
        Me.btnSaveID.UseVisualStyleBackColor = True
        '
        'btnAddNewEmployee
        '
        Me.btnAddNewEmployee.Location = New System.Drawing.Point(430, 370)
        Me.btnAddNewEmployee.Name = "btnAddNewEmployee"
        Me.btnAddNewEmployee.Size = New System.Drawing.Size(240, 30)
        Me.btnAddNewEmployee.TabIndex = 9
        Me.btnAddNewEmployee.Text = "Add New Employee"
        Me.btnAddNewEmployee.UseVisualStyleBackColor = True
        '
        'btnDeleteEmployee
        '
        Me.btnDeleteEmployee.Location = New System.Drawing.Point(430, 410)
        Me.btnDeleteEmployee.Name = "btnDeleteEmployee"
        Me.btnDeleteEmployee.Size = New System.Drawing.Size(240, 30)
        Me.btnDeleteEmployee.TabIndex = 10
        Me.btnDeleteEmployee.Text = "Delete Employee"
        Me.btnDeleteEmployee.UseVisualStyleBackColor = True
        '
        'tpActivation
        '
        Me.tpActivation.Controls.Add(Me.Label10)
        Me.tpActivation.Controls.Add(Me.txtLicenseKey)
        Me.tpActivation.Controls.Add(Me.btnClearLicense)
        Me.tpActivation.Controls.Add(Me.Label15)
        Me.tpActivation.Controls.Add(Me.txtActivationCode)
        Me.tpActivation.Controls.Add(Me.btnCheckLicense)
        Me.tpActivation.Controls.Add(Me.lblValidLicense)
        Me.tpActivation.Location = New System.Drawing.Point(4, 25)
        Me.tpActivation.Name = "tpActivation"
        Me.tpActivation.Padding = New System.Windows.Forms.Padding(3)
        Me.tpActivation.Size = New System.Drawing.Size(688, 456)
        Me.tpActivation.TabIndex = 5
        Me.tpActivation.Text = "Activation"
        Me.tpActivation.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(15, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "License Key:"
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Location = New System.Drawing.Point(150, 25)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(420, 22)
        Me.txtLicenseKey.TabIndex = 1
        '
        'btnClearLicense
        '
        Me.btnClearLicense.Location = New System.Drawing.Point(580, 23)
        Me.btnClearLicense.Name = "btnClearLicense"
        Me.btnClearLicense.Size = New System.Drawing.Size(90, 26)
        Me.btnClearLicense.TabIndex = 2
        Me.btnClearLicense.Text = "Clear"
        Me.btnClearLicense.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(15, 62)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(120, 16)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Activation Code:"
        '
        'txtActivationCode
        '
        Me.txtActivationCode.Location = New System.Drawing.Point(150, 59)
        Me.txtActivationCode.Name = "txtActivationCode"
        Me.txtActivationCode.Size = New System.Drawing.Size(420, 22)
        Me.txtActivationCode.TabIndex = 4
        '
        'btnCheckLicense
        '
        Me.btnCheckLicense.Location = New System.Drawing.Point(150, 95)
        Me.btnCheckLicense.Name = "btnCheckLicense"
        Me.btnCheckLicense.Size = New System.Drawing.Size(150, 30)
        Me.btnCheckLicense.TabIndex = 5
        Me.btnCheckLicense.Text = "Check License"
        Me.btnCheckLicense.UseVisualStyleBackColor = True
        '
        'lblValidLicense
        '
        Me.lblValidLicense.AutoSize = True
        Me.lblValidLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValidLicense.Location = New System.Drawing.Point(320, 102)
        Me.lblValidLicense.Name = "lblValidLicense"
        Me.lblValidLicense.Size = New System.Drawing.Size(4, 16)
        Me.lblValidLicense.TabIndex = 6
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(522, 507)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(618, 507)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TT
        '
        Me.TT.SetToolTip(Me.txtToAddress, "Separate several addresses with a semicolon (;)")
        '
        'ofd
        '
        Me.ofd.FileName = ""
        '
        'frmSetup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(720, 549)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tcSetup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.tcSetup.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.gbIDType.ResumeLayout(False)
        Me.gbIDType.PerformLayout()
        Me.gbSetupType.ResumeLayout(False)
        Me.gbSetupType.PerformLayout()
        Me.gbMaintExpireRpt.ResumeLayout(False)
        Me.gbMaintExpireRpt.PerformLayout()
        Me.tpDatabase.ResumeLayout(False)
        Me.tpDatabase.PerformLayout()
        Me.gbDatabaseSettings.ResumeLayout(False)
        Me.gbDatabaseSettings.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpReadersUHF.ResumeLayout(False)
        Me.tpReadersUHF.PerformLayout()
        Me.gbReaderType.ResumeLayout(False)
        Me.gbReaderType.PerformLayout()
        Me.gbRG900.ResumeLayout(False)
        Me.gbRG900.PerformLayout()
        Me.gbImpinj.ResumeLayout(False)
        Me.gbImpinj.PerformLayout()
        Me.tpEmail.ResumeLayout(False)
        Me.tpEmail.PerformLayout()
        Me.tpEditNames.ResumeLayout(False)
        Me.tpEditNames.PerformLayout()
        Me.tpActivation.ResumeLayout(False)
        Me.tpActivation.PerformLayout()
        CType(Me.nudDaysB4Expire, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tcSetup As System.Windows.Forms.TabControl
    Friend WithEvents tpDatabase As System.Windows.Forms.TabPage
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents lblCartId As System.Windows.Forms.Label
    Friend WithEvents txtCartId As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents gbIDType As System.Windows.Forms.GroupBox
    Friend WithEvents rbBarCode As System.Windows.Forms.RadioButton
    Friend WithEvents rbRFID As System.Windows.Forms.RadioButton
    Friend WithEvents fbd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtToolFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtToolFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gbDatabaseSettings As System.Windows.Forms.GroupBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnSQLTest As System.Windows.Forms.Button
    Friend WithEvents chkDemoMode As System.Windows.Forms.CheckBox
    Friend WithEvents chkFullScreen As System.Windows.Forms.CheckBox
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents tpActivation As System.Windows.Forms.TabPage
    Friend WithEvents gbSetupType As System.Windows.Forms.GroupBox
    Friend WithEvents rbFMEMonitor As System.Windows.Forms.RadioButton
    Friend WithEvents rbToolCrib As System.Windows.Forms.RadioButton
    Friend WithEvents rbOCR As System.Windows.Forms.RadioButton
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkUseWorkPackages As System.Windows.Forms.CheckBox
    Friend WithEvents tpReadersUHF As System.Windows.Forms.TabPage
    Friend WithEvents gbRG900 As System.Windows.Forms.GroupBox
    Friend WithEvents lblReaderPower As System.Windows.Forms.Label
    Friend WithEvents nudPower As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtRG900SN As System.Windows.Forms.TextBox
    Friend WithEvents lblRG900SN As System.Windows.Forms.Label
    Friend WithEvents chkUseUSB_UHF As System.Windows.Forms.CheckBox
    Friend WithEvents btnAutoConfig As System.Windows.Forms.Button
    Friend WithEvents cboComPort As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents gbImpinj As System.Windows.Forms.GroupBox
    Friend WithEvents lblAnt4Sens As System.Windows.Forms.Label
    Friend WithEvents chkAntenna4 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAnt4Sens As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTx4Power As System.Windows.Forms.ComboBox
    Friend WithEvents lblAntenna4Pwr As System.Windows.Forms.Label
    Friend WithEvents lblAnt3Sens As System.Windows.Forms.Label
    Friend WithEvents chkAntenna3 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAnt3SEns As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTx3Power As System.Windows.Forms.ComboBox
    Friend WithEvents lblAnt3Pwr As System.Windows.Forms.Label
    Friend WithEvents lblAnt2Sens As System.Windows.Forms.Label
    Friend WithEvents cmbAnt2Sens As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTx2Power As System.Windows.Forms.ComboBox
    Friend WithEvents lblAnt2Pwr As System.Windows.Forms.Label
    Friend WithEvents chkAntenna2 As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAnt1Sens As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTx1Power As System.Windows.Forms.ComboBox
    Friend WithEvents lblAntenna1Sens As System.Windows.Forms.Label
    Friend WithEvents lblAntenna1Pwr As System.Windows.Forms.Label
    Friend WithEvents chkAntenna1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtSetupIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblImpjIPAddress As System.Windows.Forms.Label
    Friend WithEvents gbReaderType As System.Windows.Forms.GroupBox
    Friend WithEvents optImpinj As System.Windows.Forms.RadioButton
End Class
