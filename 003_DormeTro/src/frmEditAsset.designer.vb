<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditAsset
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditAsset))
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslReaderStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslDBStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblTagID = New System.Windows.Forms.Label()
        Me.cmsDeviceID = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReStartReaderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblToolID = New System.Windows.Forms.Label()
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.lblMFGName = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblInServiceDate = New System.Windows.Forms.Label()
        Me.lblOutServiceDate = New System.Windows.Forms.Label()
        Me.lblBaseLocation = New System.Windows.Forms.Label()
        Me.txtTagID = New System.Windows.Forms.TextBox()
        Me.txtToolID = New System.Windows.Forms.TextBox()
        Me.txtSerialNumber = New System.Windows.Forms.TextBox()
        Me.txtMfgName = New System.Windows.Forms.TextBox()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.dtpInServiceDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpOutServiceDate = New System.Windows.Forms.DateTimePicker()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnStartReader = New System.Windows.Forms.Button()
        Me.tmrScanFlasher = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReaderStartup = New System.Windows.Forms.Timer(Me.components)
        Me.cboBaseLocation = New System.Windows.Forms.ComboBox()
        Me.lblCapacity = New System.Windows.Forms.Label()
        Me.txtCapacity = New System.Windows.Forms.TextBox()
        Me.lblDeviceType = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.btnCancelTrans = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lblMfgPartNbr = New System.Windows.Forms.Label()
        Me.txtMfgPart = New System.Windows.Forms.TextBox()
        Me.lblLastMaintDate = New System.Windows.Forms.Label()
        Me.dtpLastMaintDate = New System.Windows.Forms.DateTimePicker()
        Me.gbxMaintInterval = New System.Windows.Forms.GroupBox()
        Me.txtMaintLocation = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpMaintDueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboIntervalUnit = New System.Windows.Forms.ComboBox()
        Me.txtMaintInterval = New System.Windows.Forms.TextBox()
        Me.lblEvery = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtModel = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCatID = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtUnitCost = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDisposition = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.btnToolStatus = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtBin = New System.Windows.Forms.TextBox()
        Me.StatusStrip.SuspendLayout()
        Me.cmsDeviceID.SuspendLayout()
        Me.gbxMaintInterval.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsslReaderStatus, Me.ToolStripStatusLabel2, Me.tsslDBStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(1, 671)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(520, 63)
        Me.StatusStrip.TabIndex = 22
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(77, 57)
        Me.ToolStripStatusLabel1.Text = "RFID:"
        '
        'tsslReaderStatus
        '
        Me.tsslReaderStatus.AutoSize = False
        Me.tsslReaderStatus.BackColor = System.Drawing.Color.Red
        Me.tsslReaderStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslReaderStatus.BorderStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.tsslReaderStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsslReaderStatus.Name = "tsslReaderStatus"
        Me.tsslReaderStatus.Size = New System.Drawing.Size(150, 57)
        Me.tsslReaderStatus.Text = "<Status>"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(121, 57)
        Me.ToolStripStatusLabel2.Text = "Database"
        '
        'tsslDBStatus
        '
        Me.tsslDBStatus.AutoSize = False
        Me.tsslDBStatus.BackColor = System.Drawing.Color.Red
        Me.tsslDBStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsslDBStatus.BorderStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.tsslDBStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsslDBStatus.Name = "tsslDBStatus"
        Me.tsslDBStatus.Size = New System.Drawing.Size(150, 57)
        Me.tsslDBStatus.Text = "<Status>"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.BackColor = System.Drawing.Color.Wheat
        Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMessage.Location = New System.Drawing.Point(1, 746)
        Me.lblMessage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(1201, 32)
        Me.lblMessage.TabIndex = 23
        Me.lblMessage.Text = "Label1"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTagID
        '
        Me.lblTagID.AutoSize = True
        Me.lblTagID.ContextMenuStrip = Me.cmsDeviceID
        Me.lblTagID.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTagID.Location = New System.Drawing.Point(777, 71)
        Me.lblTagID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTagID.Name = "lblTagID"
        Me.lblTagID.Size = New System.Drawing.Size(59, 20)
        Me.lblTagID.TabIndex = 24
        Me.lblTagID.Text = "Tag ID"
        '
        'cmsDeviceID
        '
        Me.cmsDeviceID.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsDeviceID.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReStartReaderToolStripMenuItem})
        Me.cmsDeviceID.Name = "cmsDeviceID"
        Me.cmsDeviceID.Size = New System.Drawing.Size(198, 28)
        '
        'ReStartReaderToolStripMenuItem
        '
        Me.ReStartReaderToolStripMenuItem.Name = "ReStartReaderToolStripMenuItem"
        Me.ReStartReaderToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.ReStartReaderToolStripMenuItem.Size = New System.Drawing.Size(197, 24)
        Me.ReStartReaderToolStripMenuItem.Text = "ReStartReader"
        '
        'lblToolID
        '
        Me.lblToolID.AutoSize = True
        Me.lblToolID.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToolID.Location = New System.Drawing.Point(132, 18)
        Me.lblToolID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblToolID.Name = "lblToolID"
        Me.lblToolID.Size = New System.Drawing.Size(74, 20)
        Me.lblToolID.TabIndex = 25
        Me.lblToolID.Text = "Asset ID"
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.AutoSize = True
        Me.lblSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumber.Location = New System.Drawing.Point(81, 185)
        Me.lblSerialNumber.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.Size = New System.Drawing.Size(116, 20)
        Me.lblSerialNumber.TabIndex = 26
        Me.lblSerialNumber.Text = "Serial Number"
        '
        'lblMFGName
        '
        Me.lblMFGName.AutoSize = True
        Me.lblMFGName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMFGName.Location = New System.Drawing.Point(35, 351)
        Me.lblMFGName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMFGName.Name = "lblMFGName"
        Me.lblMFGName.Size = New System.Drawing.Size(157, 20)
        Me.lblMFGName.TabIndex = 27
        Me.lblMFGName.Text = "Manufacturer Name"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(107, 54)
        Me.lblDescription.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(95, 20)
        Me.lblDescription.TabIndex = 28
        Me.lblDescription.Text = "Description"
        '
        'lblInServiceDate
        '
        Me.lblInServiceDate.AutoSize = True
        Me.lblInServiceDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInServiceDate.Location = New System.Drawing.Point(73, 484)
        Me.lblInServiceDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInServiceDate.Name = "lblInServiceDate"
        Me.lblInServiceDate.Size = New System.Drawing.Size(124, 20)
        Me.lblInServiceDate.TabIndex = 29
        Me.lblInServiceDate.Text = "In Service Date"
        '
        'lblOutServiceDate
        '
        Me.lblOutServiceDate.AutoSize = True
        Me.lblOutServiceDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOutServiceDate.Location = New System.Drawing.Point(36, 523)
        Me.lblOutServiceDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOutServiceDate.Name = "lblOutServiceDate"
        Me.lblOutServiceDate.Size = New System.Drawing.Size(157, 20)
        Me.lblOutServiceDate.TabIndex = 30
        Me.lblOutServiceDate.Text = "Out of Service Date"
        '
        'lblBaseLocation
        '
        Me.lblBaseLocation.AutoSize = True
        Me.lblBaseLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaseLocation.Location = New System.Drawing.Point(57, 229)
        Me.lblBaseLocation.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBaseLocation.Name = "lblBaseLocation"
        Me.lblBaseLocation.Size = New System.Drawing.Size(136, 20)
        Me.lblBaseLocation.TabIndex = 31
        Me.lblBaseLocation.Text = "Storage Location"
        '
        'txtTagID
        '
        Me.txtTagID.Enabled = False
        Me.txtTagID.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTagID.Location = New System.Drawing.Point(852, 68)
        Me.txtTagID.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTagID.Name = "txtTagID"
        Me.txtTagID.Size = New System.Drawing.Size(355, 26)
        Me.txtTagID.TabIndex = 35
        '
        'txtToolID
        '
        Me.txtToolID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtToolID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtToolID.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToolID.Location = New System.Drawing.Point(220, 15)
        Me.txtToolID.Margin = New System.Windows.Forms.Padding(4)
        Me.txtToolID.Name = "txtToolID"
        Me.txtToolID.Size = New System.Drawing.Size(355, 26)
        Me.txtToolID.TabIndex = 0
        '
        'txtSerialNumber
        '
        Me.txtSerialNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerialNumber.Location = New System.Drawing.Point(220, 188)
        Me.txtSerialNumber.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSerialNumber.Name = "txtSerialNumber"
        Me.txtSerialNumber.Size = New System.Drawing.Size(355, 26)
        Me.txtSerialNumber.TabIndex = 3
        '
        'txtMfgName
        '
        Me.txtMfgName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMfgName.Location = New System.Drawing.Point(220, 346)
        Me.txtMfgName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMfgName.Name = "txtMfgName"
        Me.txtMfgName.Size = New System.Drawing.Size(355, 26)
        Me.txtMfgName.TabIndex = 7
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(220, 59)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(355, 68)
        Me.txtDescription.TabIndex = 1
        '
        'dtpInServiceDate
        '
        Me.dtpInServiceDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpInServiceDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInServiceDate.Location = New System.Drawing.Point(220, 479)
        Me.dtpInServiceDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpInServiceDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpInServiceDate.Name = "dtpInServiceDate"
        Me.dtpInServiceDate.Size = New System.Drawing.Size(145, 22)
        Me.dtpInServiceDate.TabIndex = 10
        '
        'dtpOutServiceDate
        '
        Me.dtpOutServiceDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpOutServiceDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpOutServiceDate.Location = New System.Drawing.Point(220, 519)
        Me.dtpOutServiceDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpOutServiceDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpOutServiceDate.Name = "dtpOutServiceDate"
        Me.dtpOutServiceDate.Size = New System.Drawing.Size(145, 22)
        Me.dtpOutServiceDate.TabIndex = 11
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Location = New System.Drawing.Point(27, 601)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(110, 46)
        Me.btnSave.TabIndex = 22
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(184, 601)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 46)
        Me.btnCancel.TabIndex = 23
        Me.btnCancel.Text = "Done"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnStartReader
        '
        Me.btnStartReader.BackColor = System.Drawing.Color.Gainsboro
        Me.btnStartReader.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartReader.Location = New System.Drawing.Point(781, 5)
        Me.btnStartReader.Margin = New System.Windows.Forms.Padding(4)
        Me.btnStartReader.Name = "btnStartReader"
        Me.btnStartReader.Size = New System.Drawing.Size(110, 46)
        Me.btnStartReader.TabIndex = 45
        Me.btnStartReader.TabStop = False
        Me.btnStartReader.Text = "Start &Reader"
        Me.btnStartReader.UseVisualStyleBackColor = False
        '
        'tmrScanFlasher
        '
        Me.tmrScanFlasher.Interval = 500
        '
        'tmrReaderStartup
        '
        Me.tmrReaderStartup.Interval = 500
        '
        'cboBaseLocation
        '
        Me.cboBaseLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBaseLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBaseLocation.FormattingEnabled = True
        Me.cboBaseLocation.Location = New System.Drawing.Point(220, 226)
        Me.cboBaseLocation.Margin = New System.Windows.Forms.Padding(4)
        Me.cboBaseLocation.Name = "cboBaseLocation"
        Me.cboBaseLocation.Size = New System.Drawing.Size(355, 28)
        Me.cboBaseLocation.TabIndex = 4
        '
        'lblCapacity
        '
        Me.lblCapacity.AutoSize = True
        Me.lblCapacity.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCapacity.Location = New System.Drawing.Point(761, 133)
        Me.lblCapacity.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCapacity.Name = "lblCapacity"
        Me.lblCapacity.Size = New System.Drawing.Size(74, 20)
        Me.lblCapacity.TabIndex = 48
        Me.lblCapacity.Text = "Capacity"
        '
        'txtCapacity
        '
        Me.txtCapacity.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCapacity.Location = New System.Drawing.Point(852, 126)
        Me.txtCapacity.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCapacity.Name = "txtCapacity"
        Me.txtCapacity.Size = New System.Drawing.Size(145, 26)
        Me.txtCapacity.TabIndex = 13
        '
        'lblDeviceType
        '
        Me.lblDeviceType.AutoSize = True
        Me.lblDeviceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeviceType.Location = New System.Drawing.Point(125, 304)
        Me.lblDeviceType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDeviceType.Name = "lblDeviceType"
        Me.lblDeviceType.Size = New System.Drawing.Size(76, 20)
        Me.lblDeviceType.TabIndex = 50
        Me.lblDeviceType.Text = "Category"
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Location = New System.Drawing.Point(220, 301)
        Me.cboCategory.Margin = New System.Windows.Forms.Padding(4)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(355, 28)
        Me.cboCategory.TabIndex = 6
        '
        'btnCancelTrans
        '
        Me.btnCancelTrans.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCancelTrans.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelTrans.Location = New System.Drawing.Point(344, 601)
        Me.btnCancelTrans.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelTrans.Name = "btnCancelTrans"
        Me.btnCancelTrans.Size = New System.Drawing.Size(111, 46)
        Me.btnCancelTrans.TabIndex = 24
        Me.btnCancelTrans.Text = "Cancel Transaction"
        Me.btnCancelTrans.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearch.Location = New System.Drawing.Point(609, 6)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(120, 44)
        Me.btnSearch.TabIndex = 56
        Me.btnSearch.Text = "Lookup By Asset ID"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lblMfgPartNbr
        '
        Me.lblMfgPartNbr.AutoSize = True
        Me.lblMfgPartNbr.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMfgPartNbr.Location = New System.Drawing.Point(49, 400)
        Me.lblMfgPartNbr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMfgPartNbr.Name = "lblMfgPartNbr"
        Me.lblMfgPartNbr.Size = New System.Drawing.Size(144, 20)
        Me.lblMfgPartNbr.TabIndex = 57
        Me.lblMfgPartNbr.Text = "Manufacturer Part"
        '
        'txtMfgPart
        '
        Me.txtMfgPart.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMfgPart.Location = New System.Drawing.Point(220, 390)
        Me.txtMfgPart.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMfgPart.Name = "txtMfgPart"
        Me.txtMfgPart.Size = New System.Drawing.Size(355, 26)
        Me.txtMfgPart.TabIndex = 8
        '
        'lblLastMaintDate
        '
        Me.lblLastMaintDate.AutoSize = True
        Me.lblLastMaintDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastMaintDate.Location = New System.Drawing.Point(28, 39)
        Me.lblLastMaintDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLastMaintDate.Name = "lblLastMaintDate"
        Me.lblLastMaintDate.Size = New System.Drawing.Size(183, 20)
        Me.lblLastMaintDate.TabIndex = 59
        Me.lblLastMaintDate.Text = "Last Maintenance Date"
        '
        'dtpLastMaintDate
        '
        Me.dtpLastMaintDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpLastMaintDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpLastMaintDate.Location = New System.Drawing.Point(223, 36)
        Me.dtpLastMaintDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpLastMaintDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpLastMaintDate.Name = "dtpLastMaintDate"
        Me.dtpLastMaintDate.Size = New System.Drawing.Size(145, 22)
        Me.dtpLastMaintDate.TabIndex = 18
        '
        'gbxMaintInterval
        '
        Me.gbxMaintInterval.Controls.Add(Me.txtMaintLocation)
        Me.gbxMaintInterval.Controls.Add(Me.Label8)
        Me.gbxMaintInterval.Controls.Add(Me.dtpMaintDueDate)
        Me.gbxMaintInterval.Controls.Add(Me.Label3)
        Me.gbxMaintInterval.Controls.Add(Me.cboIntervalUnit)
        Me.gbxMaintInterval.Controls.Add(Me.txtMaintInterval)
        Me.gbxMaintInterval.Controls.Add(Me.lblEvery)
        Me.gbxMaintInterval.Controls.Add(Me.dtpLastMaintDate)
        Me.gbxMaintInterval.Controls.Add(Me.lblLastMaintDate)
        Me.gbxMaintInterval.Location = New System.Drawing.Point(743, 246)
        Me.gbxMaintInterval.Margin = New System.Windows.Forms.Padding(4)
        Me.gbxMaintInterval.Name = "gbxMaintInterval"
        Me.gbxMaintInterval.Padding = New System.Windows.Forms.Padding(4)
        Me.gbxMaintInterval.Size = New System.Drawing.Size(491, 208)
        Me.gbxMaintInterval.TabIndex = 15
        Me.gbxMaintInterval.TabStop = False
        Me.gbxMaintInterval.Text = "Maintenance"
        '
        'txtMaintLocation
        '
        Me.txtMaintLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaintLocation.Location = New System.Drawing.Point(228, 159)
        Me.txtMaintLocation.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaintLocation.Name = "txtMaintLocation"
        Me.txtMaintLocation.Size = New System.Drawing.Size(236, 26)
        Me.txtMaintLocation.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(131, 166)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 20)
        Me.Label8.TabIndex = 63
        Me.Label8.Text = "Location"
        '
        'dtpMaintDueDate
        '
        Me.dtpMaintDueDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpMaintDueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpMaintDueDate.Location = New System.Drawing.Point(223, 118)
        Me.dtpMaintDueDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpMaintDueDate.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpMaintDueDate.Name = "dtpMaintDueDate"
        Me.dtpMaintDueDate.Size = New System.Drawing.Size(145, 22)
        Me.dtpMaintDueDate.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(28, 123)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(181, 20)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "Maintenance Due Date"
        '
        'cboIntervalUnit
        '
        Me.cboIntervalUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIntervalUnit.FormattingEnabled = True
        Me.cboIntervalUnit.Items.AddRange(New Object() {"Hours", "Days", "Weeks", "Months", "Years"})
        Me.cboIntervalUnit.Location = New System.Drawing.Point(223, 75)
        Me.cboIntervalUnit.Margin = New System.Windows.Forms.Padding(4)
        Me.cboIntervalUnit.Name = "cboIntervalUnit"
        Me.cboIntervalUnit.Size = New System.Drawing.Size(191, 24)
        Me.cboIntervalUnit.TabIndex = 17
        '
        'txtMaintInterval
        '
        Me.txtMaintInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaintInterval.Location = New System.Drawing.Point(115, 73)
        Me.txtMaintInterval.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaintInterval.Name = "txtMaintInterval"
        Me.txtMaintInterval.Size = New System.Drawing.Size(84, 26)
        Me.txtMaintInterval.TabIndex = 16
        '
        'lblEvery
        '
        Me.lblEvery.AutoSize = True
        Me.lblEvery.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvery.Location = New System.Drawing.Point(48, 76)
        Me.lblEvery.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEvery.Name = "lblEvery"
        Me.lblEvery.Size = New System.Drawing.Size(51, 20)
        Me.lblEvery.TabIndex = 49
        Me.lblEvery.Text = "Every"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(151, 145)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 20)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Model"
        '
        'txtModel
        '
        Me.txtModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModel.Location = New System.Drawing.Point(220, 144)
        Me.txtModel.Margin = New System.Windows.Forms.Padding(4)
        Me.txtModel.Name = "txtModel"
        Me.txtModel.Size = New System.Drawing.Size(355, 26)
        Me.txtModel.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(132, 444)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 20)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "Cat ID"
        '
        'txtCatID
        '
        Me.txtCatID.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCatID.Location = New System.Drawing.Point(220, 434)
        Me.txtCatID.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCatID.Name = "txtCatID"
        Me.txtCatID.Size = New System.Drawing.Size(355, 26)
        Me.txtCatID.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(757, 165)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 20)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "Unit Cost"
        '
        'txtUnitCost
        '
        Me.txtUnitCost.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnitCost.Location = New System.Drawing.Point(852, 161)
        Me.txtUnitCost.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUnitCost.Name = "txtUnitCost"
        Me.txtUnitCost.Size = New System.Drawing.Size(145, 26)
        Me.txtUnitCost.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(605, 448)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 20)
        Me.Label5.TabIndex = 68
        Me.Label5.Text = "Notes: "
        '
        'txtNotes
        '
        Me.txtNotes.AcceptsReturn = True
        Me.txtNotes.AcceptsTab = True
        Me.txtNotes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNotes.Location = New System.Drawing.Point(609, 473)
        Me.txtNotes.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNotes.MaxLength = 2000
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(623, 180)
        Me.txtNotes.TabIndex = 21
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(109, 561)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 20)
        Me.Label6.TabIndex = 70
        Me.Label6.Text = "Disposition"
        '
        'cboDisposition
        '
        Me.cboDisposition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDisposition.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDisposition.FormattingEnabled = True
        Me.cboDisposition.Location = New System.Drawing.Point(220, 558)
        Me.cboDisposition.Margin = New System.Windows.Forms.Padding(4)
        Me.cboDisposition.Name = "cboDisposition"
        Me.cboDisposition.Size = New System.Drawing.Size(223, 28)
        Me.cboDisposition.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(777, 196)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 20)
        Me.Label7.TabIndex = 72
        Me.Label7.Text = "Status"
        Me.Label7.Visible = False
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {"Checked In", "Checked Out", "Unknown"})
        Me.cboStatus.Location = New System.Drawing.Point(852, 194)
        Me.cboStatus.Margin = New System.Windows.Forms.Padding(4)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(203, 24)
        Me.cboStatus.TabIndex = 73
        Me.cboStatus.Visible = False
        '
        'btnToolStatus
        '
        Me.btnToolStatus.BackColor = System.Drawing.Color.Gainsboro
        Me.btnToolStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnToolStatus.Location = New System.Drawing.Point(1091, 121)
        Me.btnToolStatus.Margin = New System.Windows.Forms.Padding(4)
        Me.btnToolStatus.Name = "btnToolStatus"
        Me.btnToolStatus.Size = New System.Drawing.Size(117, 65)
        Me.btnToolStatus.TabIndex = 74
        Me.btnToolStatus.Text = "Tool Status"
        Me.btnToolStatus.UseVisualStyleBackColor = False
        Me.btnToolStatus.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(175, 269)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 20)
        Me.Label9.TabIndex = 75
        Me.Label9.Text = "Bin"
        '
        'txtBin
        '
        Me.txtBin.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBin.Location = New System.Drawing.Point(220, 265)
        Me.txtBin.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBin.Name = "txtBin"
        Me.txtBin.Size = New System.Drawing.Size(355, 26)
        Me.txtBin.TabIndex = 5
        '
        'frmEditAsset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(1254, 787)
        Me.Controls.Add(Me.txtBin)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnToolStatus)
        Me.Controls.Add(Me.cboStatus)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboDisposition)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtUnitCost)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtCatID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gbxMaintInterval)
        Me.Controls.Add(Me.txtMfgPart)
        Me.Controls.Add(Me.lblMfgPartNbr)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnCancelTrans)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.lblDeviceType)
        Me.Controls.Add(Me.txtCapacity)
        Me.Controls.Add(Me.lblCapacity)
        Me.Controls.Add(Me.cboBaseLocation)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnStartReader)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.dtpOutServiceDate)
        Me.Controls.Add(Me.dtpInServiceDate)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtMfgName)
        Me.Controls.Add(Me.txtSerialNumber)
        Me.Controls.Add(Me.txtToolID)
        Me.Controls.Add(Me.txtTagID)
        Me.Controls.Add(Me.lblBaseLocation)
        Me.Controls.Add(Me.lblOutServiceDate)
        Me.Controls.Add(Me.lblInServiceDate)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblSerialNumber)
        Me.Controls.Add(Me.lblMFGName)
        Me.Controls.Add(Me.lblToolID)
        Me.Controls.Add(Me.lblTagID)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.StatusStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1255, 787)
        Me.Name = "frmEditAsset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Edit Asset"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.cmsDeviceID.ResumeLayout(False)
        Me.gbxMaintInterval.ResumeLayout(False)
        Me.gbxMaintInterval.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslReaderStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslDBStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblTagID As System.Windows.Forms.Label
    Friend WithEvents lblToolID As System.Windows.Forms.Label
    Friend WithEvents lblSerialNumber As System.Windows.Forms.Label
    Friend WithEvents lblMFGName As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblInServiceDate As System.Windows.Forms.Label
    Friend WithEvents lblOutServiceDate As System.Windows.Forms.Label
    Friend WithEvents lblBaseLocation As System.Windows.Forms.Label
    Friend WithEvents txtTagID As System.Windows.Forms.TextBox
    Friend WithEvents txtToolID As System.Windows.Forms.TextBox
    Friend WithEvents txtSerialNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtMfgName As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents dtpInServiceDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpOutServiceDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnStartReader As System.Windows.Forms.Button
    Friend WithEvents tmrScanFlasher As System.Windows.Forms.Timer
    Friend WithEvents tmrReaderStartup As System.Windows.Forms.Timer
    Friend WithEvents cboBaseLocation As System.Windows.Forms.ComboBox
    Friend WithEvents lblCapacity As System.Windows.Forms.Label
    Friend WithEvents txtCapacity As System.Windows.Forms.TextBox
    Friend WithEvents lblDeviceType As System.Windows.Forms.Label
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cmsDeviceID As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReStartReaderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCancelTrans As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lblMfgPartNbr As System.Windows.Forms.Label
    Friend WithEvents txtMfgPart As System.Windows.Forms.TextBox
    Friend WithEvents lblLastMaintDate As System.Windows.Forms.Label
    Friend WithEvents dtpLastMaintDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents gbxMaintInterval As System.Windows.Forms.GroupBox
    Friend WithEvents cboIntervalUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtMaintInterval As System.Windows.Forms.TextBox
    Friend WithEvents lblEvery As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents dtpMaintDueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCatID As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtUnitCost As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDisposition As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtMaintLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnToolStatus As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtBin As System.Windows.Forms.TextBox
End Class
