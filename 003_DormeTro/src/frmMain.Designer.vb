Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsslReaderStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsslDBStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.CurrentUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ActionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SignInToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SignOutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.TagInitializationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SendToRetrnFrmMaintenanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InventoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditRemarksToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuEditDevTypes = New System.Windows.Forms.ToolStripMenuItem
        Me.EditZonesMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditWorkGroupsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblTagID = New System.Windows.Forms.Label
        Me.tmrScanFlasher = New System.Windows.Forms.Timer(Me.components)
        Me.lblCartId = New System.Windows.Forms.Label
        Me.lblZone = New System.Windows.Forms.Label
        Me.lblCartIdValue = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblZoneValue = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.CheckInOutImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.tcMain = New System.Windows.Forms.TabControl
        Me.tpTemplate = New System.Windows.Forms.TabPage
        Me.lvTemplate = New System.Windows.Forms.ListView
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlCheckInOut = New System.Windows.Forms.Panel
        Me.cbToolIDs = New DevExpress.XtraEditors.CheckedComboBoxEdit
        Me.btnManualCkOut = New System.Windows.Forms.Button
        Me.lblWorkerName = New System.Windows.Forms.Label
        Me.btnRestartReader = New System.Windows.Forms.Button
        Me.llChangeWorkGroup = New System.Windows.Forms.LinkLabel
        Me.btnCancelCheckInOut = New System.Windows.Forms.Button
        Me.gbDetails = New System.Windows.Forms.GroupBox
        Me.dtpExptdRtrnDte = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnManualCheckIn = New System.Windows.Forms.Button
        Me.txtMaintDueDate = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtLastMaintDate = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lstRemarks = New System.Windows.Forms.ListBox
        Me.txtToolID = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnCancelDetails = New System.Windows.Forms.Button
        Me.btnSaveItem = New System.Windows.Forms.Button
        Me.btnSelectRemark = New System.Windows.Forms.Button
        Me.lblDescr = New System.Windows.Forms.Label
        Me.txtRemarks = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSaveAll = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.lvCheckInOut = New System.Windows.Forms.ListView
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.tmrClockUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.bwSplashy = New System.ComponentModel.BackgroundWorker
        Me.tmrLastID = New System.Windows.Forms.Timer(Me.components)
        Me.cmsCheckInOut = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteItemFromCheckInOut = New System.Windows.Forms.ToolStripMenuItem
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrReaderStartup = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyInfo = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.btnCheckOutTools1 = New System.Windows.Forms.Button
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.btnCheckInTools1 = New System.Windows.Forms.Button
        Me.picNapex = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.StatusStrip.SuspendLayout()
        Me.tcMain.SuspendLayout()
        Me.tpTemplate.SuspendLayout()
        Me.pnlCheckInOut.SuspendLayout()
        CType(Me.cbToolIDs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDetails.SuspendLayout()
        Me.cmsCheckInOut.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNapex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsslReaderStatus, Me.ToolStripStatusLabel2, Me.tsslDBStatus, Me.tsslMessage, Me.ToolStripDropDownButton1})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 653)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(1080, 87)
        Me.StatusStrip.TabIndex = 21
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(87, 81)
        Me.ToolStripStatusLabel1.Text = "RFID:"
        '
        'tsslReaderStatus
        '
        Me.tsslReaderStatus.AutoSize = False
        Me.tsslReaderStatus.BackColor = System.Drawing.Color.Red
        Me.tsslReaderStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsslReaderStatus.BorderStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.tsslReaderStatus.Name = "tsslReaderStatus"
        Me.tsslReaderStatus.Size = New System.Drawing.Size(150, 81)
        Me.tsslReaderStatus.Text = "<Status>"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(131, 81)
        Me.ToolStripStatusLabel2.Text = "Database"
        '
        'tsslDBStatus
        '
        Me.tsslDBStatus.AutoSize = False
        Me.tsslDBStatus.BackColor = System.Drawing.Color.Red
        Me.tsslDBStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.tsslDBStatus.BorderStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.tsslDBStatus.Name = "tsslDBStatus"
        Me.tsslDBStatus.Size = New System.Drawing.Size(150, 81)
        Me.tsslDBStatus.Text = "<Status>"
        '
        'tsslMessage
        '
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(427, 81)
        Me.tsslMessage.Spring = True
        Me.tsslMessage.Text = "StatusMessage"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CurrentUserToolStripMenuItem, Me.ToolStripSeparator1, Me.ReportsToolStripMenuItem, Me.ActionsToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.AboutToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.Menu_Up_Arrow
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(115, 85)
        Me.ToolStripDropDownButton1.Text = "Menu"
        '
        'CurrentUserToolStripMenuItem
        '
        Me.CurrentUserToolStripMenuItem.Enabled = False
        Me.CurrentUserToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentUserToolStripMenuItem.Name = "CurrentUserToolStripMenuItem"
        Me.CurrentUserToolStripMenuItem.Size = New System.Drawing.Size(214, 36)
        Me.CurrentUserToolStripMenuItem.Text = "<Current User>"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(211, 6)
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(214, 36)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'ActionsToolStripMenuItem
        '
        Me.ActionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SignInToolStripMenuItem1, Me.SignOutToolStripMenuItem1, Me.TagInitializationToolStripMenuItem, Me.SendToRetrnFrmMaintenanceToolStripMenuItem, Me.EditToolListToolStripMenuItem, Me.InventoryToolStripMenuItem, Me.EditRemarksToolStripMenuItem, Me.ToolStripMenuEditDevTypes, Me.EditZonesMenuItem, Me.EditWorkGroupsToolStripMenuItem, Me.ClearHistoryToolStripMenuItem})
        Me.ActionsToolStripMenuItem.Name = "ActionsToolStripMenuItem"
        Me.ActionsToolStripMenuItem.Size = New System.Drawing.Size(214, 36)
        Me.ActionsToolStripMenuItem.Text = "Actions"
        '
        'SignInToolStripMenuItem1
        '
        Me.SignInToolStripMenuItem1.Name = "SignInToolStripMenuItem1"
        Me.SignInToolStripMenuItem1.Size = New System.Drawing.Size(397, 36)
        Me.SignInToolStripMenuItem1.Text = "Sign In"
        '
        'SignOutToolStripMenuItem1
        '
        Me.SignOutToolStripMenuItem1.Name = "SignOutToolStripMenuItem1"
        Me.SignOutToolStripMenuItem1.Size = New System.Drawing.Size(397, 36)
        Me.SignOutToolStripMenuItem1.Text = "Sign Out"
        '
        'TagInitializationToolStripMenuItem
        '
        Me.TagInitializationToolStripMenuItem.Name = "TagInitializationToolStripMenuItem"
        Me.TagInitializationToolStripMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.TagInitializationToolStripMenuItem.Text = "Tag Initialization"
        '
        'SendToRetrnFrmMaintenanceToolStripMenuItem
        '
        Me.SendToRetrnFrmMaintenanceToolStripMenuItem.Name = "SendToRetrnFrmMaintenanceToolStripMenuItem"
        Me.SendToRetrnFrmMaintenanceToolStripMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.SendToRetrnFrmMaintenanceToolStripMenuItem.Text = "Send to/Retrn frm Maint."
        '
        'EditToolListToolStripMenuItem
        '
        Me.EditToolListToolStripMenuItem.Name = "EditToolListToolStripMenuItem"
        Me.EditToolListToolStripMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.EditToolListToolStripMenuItem.Text = "Edit Tool List"
        Me.EditToolListToolStripMenuItem.Visible = False
        '
        'InventoryToolStripMenuItem
        '
        Me.InventoryToolStripMenuItem.Name = "InventoryToolStripMenuItem"
        Me.InventoryToolStripMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.InventoryToolStripMenuItem.Text = "Inventory"
        '
        'EditRemarksToolStripMenuItem
        '
        Me.EditRemarksToolStripMenuItem.Name = "EditRemarksToolStripMenuItem"
        Me.EditRemarksToolStripMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.EditRemarksToolStripMenuItem.Text = "Edit Remarks"
        '
        'ToolStripMenuEditDevTypes
        '
        Me.ToolStripMenuEditDevTypes.Name = "ToolStripMenuEditDevTypes"
        Me.ToolStripMenuEditDevTypes.Size = New System.Drawing.Size(397, 36)
        Me.ToolStripMenuEditDevTypes.Text = "Edit Device Types"
        '
        'EditZonesMenuItem
        '
        Me.EditZonesMenuItem.Name = "EditZonesMenuItem"
        Me.EditZonesMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.EditZonesMenuItem.Text = "Edit Storage Areas"
        '
        'EditWorkGroupsToolStripMenuItem
        '
        Me.EditWorkGroupsToolStripMenuItem.Name = "EditWorkGroupsToolStripMenuItem"
        Me.EditWorkGroupsToolStripMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.EditWorkGroupsToolStripMenuItem.Text = "Edit WorkGroups"
        Me.EditWorkGroupsToolStripMenuItem.Visible = False
        '
        'ClearHistoryToolStripMenuItem
        '
        Me.ClearHistoryToolStripMenuItem.Name = "ClearHistoryToolStripMenuItem"
        Me.ClearHistoryToolStripMenuItem.Size = New System.Drawing.Size(397, 36)
        Me.ClearHistoryToolStripMenuItem.Text = "Clear History"
        Me.ClearHistoryToolStripMenuItem.Visible = False
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(214, 36)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(214, 36)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(214, 36)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'lblTagID
        '
        Me.lblTagID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTagID.Font = New System.Drawing.Font("Verdana", 16.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTagID.Location = New System.Drawing.Point(180, 47)
        Me.lblTagID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTagID.Name = "lblTagID"
        Me.lblTagID.Size = New System.Drawing.Size(406, 39)
        Me.lblTagID.TabIndex = 22
        Me.lblTagID.Text = "E00000000000000000000004"
        '
        'tmrScanFlasher
        '
        '
        'lblCartId
        '
        Me.lblCartId.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCartId.Location = New System.Drawing.Point(11, 11)
        Me.lblCartId.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCartId.Name = "lblCartId"
        Me.lblCartId.Size = New System.Drawing.Size(139, 36)
        Me.lblCartId.TabIndex = 23
        Me.lblCartId.Text = "Location:"
        Me.lblCartId.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCartId.Visible = False
        '
        'lblZone
        '
        Me.lblZone.AutoSize = True
        Me.lblZone.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZone.Location = New System.Drawing.Point(16, 75)
        Me.lblZone.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblZone.Name = "lblZone"
        Me.lblZone.Size = New System.Drawing.Size(125, 31)
        Me.lblZone.TabIndex = 25
        Me.lblZone.Text = "Location:"
        Me.lblZone.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCartIdValue
        '
        Me.lblCartIdValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCartIdValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCartIdValue.Location = New System.Drawing.Point(171, 11)
        Me.lblCartIdValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCartIdValue.Name = "lblCartIdValue"
        Me.lblCartIdValue.Size = New System.Drawing.Size(276, 52)
        Me.lblCartIdValue.TabIndex = 24
        Me.lblCartIdValue.Text = "<Location Id>"
        Me.lblCartIdValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCartIdValue.Visible = False
        '
        'lblDate
        '
        Me.lblDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.Location = New System.Drawing.Point(465, 11)
        Me.lblDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(311, 52)
        Me.lblDate.TabIndex = 27
        Me.lblDate.Text = "Oct 10, 2008"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblZoneValue
        '
        Me.lblZoneValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblZoneValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblZoneValue.Location = New System.Drawing.Point(171, 63)
        Me.lblZoneValue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblZoneValue.Name = "lblZoneValue"
        Me.lblZoneValue.Size = New System.Drawing.Size(276, 52)
        Me.lblZoneValue.TabIndex = 26
        Me.lblZoneValue.Text = "<Location Id>"
        Me.lblZoneValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTime
        '
        Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.Location = New System.Drawing.Point(465, 63)
        Me.lblTime.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(311, 52)
        Me.lblTime.TabIndex = 28
        Me.lblTime.Text = "12:00:00 PM"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckInOutImageList
        '
        Me.CheckInOutImageList.ImageStream = CType(resources.GetObject("CheckInOutImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.CheckInOutImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.CheckInOutImageList.Images.SetKeyName(0, "Arrow Left Red - Small.png")
        Me.CheckInOutImageList.Images.SetKeyName(1, "Arrow Right Green - Small.png")
        Me.CheckInOutImageList.Images.SetKeyName(2, "Camera.ico")
        Me.CheckInOutImageList.Images.SetKeyName(3, "CameraOutline.ico")
        '
        'tcMain
        '
        Me.tcMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcMain.Controls.Add(Me.tpTemplate)
        Me.tcMain.Controls.Add(Me.TabPage2)
        Me.tcMain.Font = New System.Drawing.Font("Verdana", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tcMain.Location = New System.Drawing.Point(0, 244)
        Me.tcMain.Margin = New System.Windows.Forms.Padding(4)
        Me.tcMain.Multiline = True
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(1080, 409)
        Me.tcMain.TabIndex = 32
        Me.tcMain.Visible = False
        '
        'tpTemplate
        '
        Me.tpTemplate.Controls.Add(Me.lvTemplate)
        Me.tpTemplate.Location = New System.Drawing.Point(4, 37)
        Me.tpTemplate.Margin = New System.Windows.Forms.Padding(4)
        Me.tpTemplate.Name = "tpTemplate"
        Me.tpTemplate.Padding = New System.Windows.Forms.Padding(4)
        Me.tpTemplate.Size = New System.Drawing.Size(1072, 675)
        Me.tpTemplate.TabIndex = 0
        Me.tpTemplate.Text = "Template"
        Me.tpTemplate.UseVisualStyleBackColor = True
        '
        'lvTemplate
        '
        Me.lvTemplate.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader14, Me.ColumnHeader16, Me.ColumnHeader18})
        Me.lvTemplate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lvTemplate.Font = New System.Drawing.Font("Verdana", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvTemplate.FullRowSelect = True
        Me.lvTemplate.HideSelection = False
        Me.lvTemplate.LargeImageList = Me.CheckInOutImageList
        Me.lvTemplate.Location = New System.Drawing.Point(4, -4579)
        Me.lvTemplate.Margin = New System.Windows.Forms.Padding(4)
        Me.lvTemplate.MultiSelect = False
        Me.lvTemplate.Name = "lvTemplate"
        Me.lvTemplate.Size = New System.Drawing.Size(1064, 5250)
        Me.lvTemplate.SmallImageList = Me.CheckInOutImageList
        Me.lvTemplate.TabIndex = 30
        Me.lvTemplate.UseCompatibleStateImageBehavior = False
        Me.lvTemplate.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Device ID"
        Me.ColumnHeader9.Width = 150
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Description"
        Me.ColumnHeader10.Width = 180
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Date Time Out"
        Me.ColumnHeader14.Width = 215
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Checked Out By"
        Me.ColumnHeader16.Width = 200
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Remarks"
        Me.ColumnHeader18.Width = 215
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 37)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(1072, 675)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlCheckInOut
        '
        Me.pnlCheckInOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCheckInOut.BackColor = System.Drawing.Color.Honeydew
        Me.pnlCheckInOut.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlCheckInOut.Controls.Add(Me.Panel1)
        Me.pnlCheckInOut.Controls.Add(Me.btnManualCkOut)
        Me.pnlCheckInOut.Controls.Add(Me.lblWorkerName)
        Me.pnlCheckInOut.Controls.Add(Me.btnRestartReader)
        Me.pnlCheckInOut.Controls.Add(Me.llChangeWorkGroup)
        Me.pnlCheckInOut.Controls.Add(Me.btnCancelCheckInOut)
        Me.pnlCheckInOut.Controls.Add(Me.gbDetails)
        Me.pnlCheckInOut.Controls.Add(Me.btnSaveAll)
        Me.pnlCheckInOut.Controls.Add(Me.lvCheckInOut)
        Me.pnlCheckInOut.Location = New System.Drawing.Point(12, 13)
        Me.pnlCheckInOut.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlCheckInOut.MinimumSize = New System.Drawing.Size(1001, 527)
        Me.pnlCheckInOut.Name = "pnlCheckInOut"
        Me.pnlCheckInOut.Size = New System.Drawing.Size(1001, 701)
        Me.pnlCheckInOut.TabIndex = 34
        Me.pnlCheckInOut.Visible = False
        '
        'cbToolIDs
        '
        Me.cbToolIDs.EditValue = ""
        Me.cbToolIDs.Location = New System.Drawing.Point(205, 5)
        Me.cbToolIDs.Name = "cbToolIDs"
        Me.cbToolIDs.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 19.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbToolIDs.Properties.Appearance.Options.UseFont = True
        Me.cbToolIDs.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbToolIDs.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbToolIDs.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbToolIDs.Properties.DropDownRows = 10
        Me.cbToolIDs.Properties.NullValuePrompt = "Click Here To Start!"
        Me.cbToolIDs.Properties.NullValuePromptShowForEmptyValue = True
        Me.cbToolIDs.Properties.SelectAllItemVisible = False
        Me.cbToolIDs.Size = New System.Drawing.Size(356, 44)
        Me.cbToolIDs.TabIndex = 55
        '
        'btnManualCkOut
        '
        Me.btnManualCkOut.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnManualCkOut.BackColor = System.Drawing.Color.Gainsboro
        Me.btnManualCkOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnManualCkOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnManualCkOut.Location = New System.Drawing.Point(746, 439)
        Me.btnManualCkOut.Margin = New System.Windows.Forms.Padding(4)
        Me.btnManualCkOut.Name = "btnManualCkOut"
        Me.btnManualCkOut.Size = New System.Drawing.Size(221, 78)
        Me.btnManualCkOut.TabIndex = 54
        Me.btnManualCkOut.Text = "Manual Check Out"
        Me.btnManualCkOut.UseVisualStyleBackColor = False
        '
        'lblWorkerName
        '
        Me.lblWorkerName.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkerName.ForeColor = System.Drawing.Color.DarkRed
        Me.lblWorkerName.Location = New System.Drawing.Point(767, 14)
        Me.lblWorkerName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWorkerName.Name = "lblWorkerName"
        Me.lblWorkerName.Size = New System.Drawing.Size(252, 22)
        Me.lblWorkerName.TabIndex = 38
        Me.lblWorkerName.Text = "Checking In:"
        '
        'btnRestartReader
        '
        Me.btnRestartReader.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnRestartReader.BackColor = System.Drawing.Color.Gainsboro
        Me.btnRestartReader.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestartReader.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestartReader.Location = New System.Drawing.Point(746, 525)
        Me.btnRestartReader.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRestartReader.Name = "btnRestartReader"
        Me.btnRestartReader.Size = New System.Drawing.Size(221, 79)
        Me.btnRestartReader.TabIndex = 37
        Me.btnRestartReader.Text = "&Restart Reader"
        Me.TT.SetToolTip(Me.btnRestartReader, "Starts the RFID reader if it is stopped")
        Me.btnRestartReader.UseVisualStyleBackColor = False
        '
        'llChangeWorkGroup
        '
        Me.llChangeWorkGroup.AutoSize = True
        Me.llChangeWorkGroup.Location = New System.Drawing.Point(616, 20)
        Me.llChangeWorkGroup.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llChangeWorkGroup.Name = "llChangeWorkGroup"
        Me.llChangeWorkGroup.Size = New System.Drawing.Size(131, 17)
        Me.llChangeWorkGroup.TabIndex = 35
        Me.llChangeWorkGroup.TabStop = True
        Me.llChangeWorkGroup.Text = "Change Workgroup"
        Me.llChangeWorkGroup.Visible = False
        '
        'btnCancelCheckInOut
        '
        Me.btnCancelCheckInOut.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnCancelCheckInOut.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCancelCheckInOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelCheckInOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelCheckInOut.Location = New System.Drawing.Point(746, 350)
        Me.btnCancelCheckInOut.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelCheckInOut.Name = "btnCancelCheckInOut"
        Me.btnCancelCheckInOut.Size = New System.Drawing.Size(221, 81)
        Me.btnCancelCheckInOut.TabIndex = 25
        Me.btnCancelCheckInOut.Text = "&Cancel Transaction"
        Me.btnCancelCheckInOut.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TT.SetToolTip(Me.btnCancelCheckInOut, "Lose changes and close check-in / check-out")
        Me.btnCancelCheckInOut.UseVisualStyleBackColor = False
        '
        'gbDetails
        '
        Me.gbDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbDetails.Controls.Add(Me.dtpExptdRtrnDte)
        Me.gbDetails.Controls.Add(Me.Label6)
        Me.gbDetails.Controls.Add(Me.btnManualCheckIn)
        Me.gbDetails.Controls.Add(Me.txtMaintDueDate)
        Me.gbDetails.Controls.Add(Me.Label5)
        Me.gbDetails.Controls.Add(Me.txtLastMaintDate)
        Me.gbDetails.Controls.Add(Me.Label2)
        Me.gbDetails.Controls.Add(Me.txtDescription)
        Me.gbDetails.Controls.Add(Me.lstRemarks)
        Me.gbDetails.Controls.Add(Me.txtToolID)
        Me.gbDetails.Controls.Add(Me.Label4)
        Me.gbDetails.Controls.Add(Me.btnCancelDetails)
        Me.gbDetails.Controls.Add(Me.btnSaveItem)
        Me.gbDetails.Controls.Add(Me.btnSelectRemark)
        Me.gbDetails.Controls.Add(Me.lblDescr)
        Me.gbDetails.Controls.Add(Me.txtRemarks)
        Me.gbDetails.Controls.Add(Me.lblTagID)
        Me.gbDetails.Controls.Add(Me.Label1)
        Me.gbDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbDetails.Location = New System.Drawing.Point(35, 345)
        Me.gbDetails.Margin = New System.Windows.Forms.Padding(4)
        Me.gbDetails.Name = "gbDetails"
        Me.gbDetails.Padding = New System.Windows.Forms.Padding(4)
        Me.gbDetails.Size = New System.Drawing.Size(686, 334)
        Me.gbDetails.TabIndex = 34
        Me.gbDetails.TabStop = False
        Me.gbDetails.Text = "Item Details"
        '
        'dtpExptdRtrnDte
        '
        Me.dtpExptdRtrnDte.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpExptdRtrnDte.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpExptdRtrnDte.Location = New System.Drawing.Point(416, 271)
        Me.dtpExptdRtrnDte.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpExptdRtrnDte.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dtpExptdRtrnDte.Name = "dtpExptdRtrnDte"
        Me.dtpExptdRtrnDte.Size = New System.Drawing.Size(241, 38)
        Me.dtpExptdRtrnDte.TabIndex = 57
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(410, 235)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(245, 32)
        Me.Label6.TabIndex = 56
        Me.Label6.Text = "Expected Rtrn Dte"
        '
        'btnManualCheckIn
        '
        Me.btnManualCheckIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnManualCheckIn.BackColor = System.Drawing.Color.Gainsboro
        Me.btnManualCheckIn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnManualCheckIn.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnManualCheckIn.Location = New System.Drawing.Point(405, 94)
        Me.btnManualCheckIn.Margin = New System.Windows.Forms.Padding(4)
        Me.btnManualCheckIn.Name = "btnManualCheckIn"
        Me.btnManualCheckIn.Size = New System.Drawing.Size(257, 65)
        Me.btnManualCheckIn.TabIndex = 55
        Me.btnManualCheckIn.Text = "Manual Check In"
        Me.btnManualCheckIn.UseVisualStyleBackColor = False
        '
        'txtMaintDueDate
        '
        Me.txtMaintDueDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtMaintDueDate.Enabled = False
        Me.txtMaintDueDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaintDueDate.Location = New System.Drawing.Point(236, 414)
        Me.txtMaintDueDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMaintDueDate.Name = "txtMaintDueDate"
        Me.txtMaintDueDate.Size = New System.Drawing.Size(217, 38)
        Me.txtMaintDueDate.TabIndex = 53
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 418)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(211, 32)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "Maint Due Date"
        '
        'txtLastMaintDate
        '
        Me.txtLastMaintDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtLastMaintDate.Enabled = False
        Me.txtLastMaintDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLastMaintDate.Location = New System.Drawing.Point(236, 371)
        Me.txtLastMaintDate.Margin = New System.Windows.Forms.Padding(4)
        Me.txtLastMaintDate.Name = "txtLastMaintDate"
        Me.txtLastMaintDate.Size = New System.Drawing.Size(217, 38)
        Me.txtLastMaintDate.TabIndex = 51
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 375)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(213, 32)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Last Maint Date"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtDescription.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtDescription.Enabled = False
        Me.txtDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(205, 174)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(374, 38)
        Me.txtDescription.TabIndex = 49
        '
        'lstRemarks
        '
        Me.lstRemarks.FormattingEnabled = True
        Me.lstRemarks.HorizontalScrollbar = True
        Me.lstRemarks.ItemHeight = 31
        Me.lstRemarks.Location = New System.Drawing.Point(205, 272)
        Me.lstRemarks.Margin = New System.Windows.Forms.Padding(4)
        Me.lstRemarks.Name = "lstRemarks"
        Me.lstRemarks.Size = New System.Drawing.Size(141, 35)
        Me.lstRemarks.TabIndex = 48
        Me.lstRemarks.Visible = False
        '
        'txtToolID
        '
        Me.txtToolID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtToolID.Enabled = False
        Me.txtToolID.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToolID.Location = New System.Drawing.Point(205, 108)
        Me.txtToolID.Margin = New System.Windows.Forms.Padding(4)
        Me.txtToolID.Name = "txtToolID"
        Me.txtToolID.Size = New System.Drawing.Size(74, 38)
        Me.txtToolID.TabIndex = 47
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(39, 111)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 32)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Device ID"
        '
        'btnCancelDetails
        '
        Me.btnCancelDetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelDetails.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCancelDetails.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelDetails.Location = New System.Drawing.Point(246, 235)
        Me.btnCancelDetails.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancelDetails.Name = "btnCancelDetails"
        Me.btnCancelDetails.Size = New System.Drawing.Size(39, 60)
        Me.btnCancelDetails.TabIndex = 6
        Me.btnCancelDetails.Text = "Cancel Item"
        Me.btnCancelDetails.UseVisualStyleBackColor = False
        Me.btnCancelDetails.Visible = False
        '
        'btnSaveItem
        '
        Me.btnSaveItem.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveItem.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSaveItem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveItem.Location = New System.Drawing.Point(584, 373)
        Me.btnSaveItem.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveItem.Name = "btnSaveItem"
        Me.btnSaveItem.Size = New System.Drawing.Size(39, 34)
        Me.btnSaveItem.TabIndex = 5
        Me.btnSaveItem.Text = "&Next Item"
        Me.btnSaveItem.UseVisualStyleBackColor = False
        Me.btnSaveItem.Visible = False
        '
        'btnSelectRemark
        '
        Me.btnSelectRemark.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSelectRemark.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSelectRemark.Location = New System.Drawing.Point(27, 257)
        Me.btnSelectRemark.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSelectRemark.Name = "btnSelectRemark"
        Me.btnSelectRemark.Size = New System.Drawing.Size(145, 50)
        Me.btnSelectRemark.TabIndex = 40
        Me.btnSelectRemark.Text = "Remarks"
        Me.btnSelectRemark.UseVisualStyleBackColor = False
        '
        'lblDescr
        '
        Me.lblDescr.AutoSize = True
        Me.lblDescr.Location = New System.Drawing.Point(39, 176)
        Me.lblDescr.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDescr.Name = "lblDescr"
        Me.lblDescr.Size = New System.Drawing.Size(158, 32)
        Me.lblDescr.TabIndex = 33
        Me.lblDescr.Text = "Description"
        '
        'txtRemarks
        '
        Me.txtRemarks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemarks.Location = New System.Drawing.Point(187, 245)
        Me.txtRemarks.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRemarks.Multiline = True
        Me.txtRemarks.Name = "txtRemarks"
        Me.txtRemarks.Size = New System.Drawing.Size(297, 0)
        Me.txtRemarks.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(39, 48)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 32)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Tag ID"
        '
        'btnSaveAll
        '
        Me.btnSaveAll.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnSaveAll.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSaveAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveAll.Location = New System.Drawing.Point(746, 612)
        Me.btnSaveAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveAll.Name = "btnSaveAll"
        Me.btnSaveAll.Size = New System.Drawing.Size(221, 71)
        Me.btnSaveAll.TabIndex = 9
        Me.btnSaveAll.Text = "&Done"
        Me.TT.SetToolTip(Me.btnSaveAll, "Saves all entries in the list and closes check in or out.")
        Me.btnSaveAll.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 15)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 28)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Select Tool(s):"
        '
        'lvCheckInOut
        '
        Me.lvCheckInOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvCheckInOut.CheckBoxes = True
        Me.lvCheckInOut.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader15, Me.ColumnHeader1, Me.ColumnHeader3, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader8})
        Me.lvCheckInOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvCheckInOut.FullRowSelect = True
        Me.lvCheckInOut.HideSelection = False
        Me.lvCheckInOut.LargeImageList = Me.CheckInOutImageList
        Me.lvCheckInOut.Location = New System.Drawing.Point(35, 68)
        Me.lvCheckInOut.Margin = New System.Windows.Forms.Padding(4)
        Me.lvCheckInOut.MultiSelect = False
        Me.lvCheckInOut.Name = "lvCheckInOut"
        Me.lvCheckInOut.Size = New System.Drawing.Size(932, 269)
        Me.lvCheckInOut.SmallImageList = Me.CheckInOutImageList
        Me.lvCheckInOut.TabIndex = 29
        Me.TT.SetToolTip(Me.lvCheckInOut, "Right-Click for options")
        Me.lvCheckInOut.UseCompatibleStateImageBehavior = False
        Me.lvCheckInOut.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Device ID"
        Me.ColumnHeader15.Width = 160
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Description"
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Maint Due Date"
        Me.ColumnHeader3.Width = 200
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Date Time Out"
        Me.ColumnHeader5.Width = 210
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Checked Out By"
        Me.ColumnHeader6.Width = 240
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Remarks"
        Me.ColumnHeader8.Width = 190
        '
        'tmrLastID
        '
        Me.tmrLastID.Enabled = True
        Me.tmrLastID.Interval = 5000
        '
        'cmsCheckInOut
        '
        Me.cmsCheckInOut.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsCheckInOut.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteItemFromCheckInOut})
        Me.cmsCheckInOut.Name = "cmsCheckInOut"
        Me.cmsCheckInOut.Size = New System.Drawing.Size(157, 28)
        '
        'DeleteItemFromCheckInOut
        '
        Me.DeleteItemFromCheckInOut.Name = "DeleteItemFromCheckInOut"
        Me.DeleteItemFromCheckInOut.Size = New System.Drawing.Size(156, 24)
        Me.DeleteItemFromCheckInOut.Text = "Delete Item"
        '
        'tmrReaderStartup
        '
        Me.tmrReaderStartup.Interval = 500
        '
        'NotifyInfo
        '
        Me.NotifyInfo.Text = "Notification"
        Me.NotifyInfo.Visible = True
        '
        'btnCheckOutTools1
        '
        Me.btnCheckOutTools1.BackColor = System.Drawing.Color.LightPink
        Me.btnCheckOutTools1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckOutTools1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckOutTools1.Image = My.Resources.Resources.ArrowLeftRed
        Me.btnCheckOutTools1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckOutTools1.Location = New System.Drawing.Point(23, 139)
        Me.btnCheckOutTools1.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCheckOutTools1.Name = "btnCheckOutTools1"
        Me.btnCheckOutTools1.Padding = New System.Windows.Forms.Padding(13, 0, 0, 0)
        Me.btnCheckOutTools1.Size = New System.Drawing.Size(380, 97)
        Me.btnCheckOutTools1.TabIndex = 30
        Me.btnCheckOutTools1.Text = "Check &Out Tool"
        Me.btnCheckOutTools1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckOutTools1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCheckOutTools1.UseVisualStyleBackColor = False
        '
        'picLogo
        '
        Me.picLogo.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.picLogo.ErrorImage = Nothing
        Me.picLogo.Image = My.Resources.Resources.DorvoMexLogo
        Me.picLogo.Location = New System.Drawing.Point(784, 11)
        Me.picLogo.Margin = New System.Windows.Forms.Padding(4)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(244, 102)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 29
        Me.picLogo.TabStop = False
        '
        'btnCheckInTools1
        '
        Me.btnCheckInTools1.BackColor = System.Drawing.Color.LightGreen
        Me.btnCheckInTools1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckInTools1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckInTools1.Image = My.Resources.Resources.ArrowRightGreen
        Me.btnCheckInTools1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckInTools1.Location = New System.Drawing.Point(439, 139)
        Me.btnCheckInTools1.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCheckInTools1.Name = "btnCheckInTools1"
        Me.btnCheckInTools1.Padding = New System.Windows.Forms.Padding(13, 0, 0, 0)
        Me.btnCheckInTools1.Size = New System.Drawing.Size(337, 97)
        Me.btnCheckInTools1.TabIndex = 31
        Me.btnCheckInTools1.Text = "Check &In Tool"
        Me.btnCheckInTools1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCheckInTools1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCheckInTools1.UseVisualStyleBackColor = False
        '
        'picNapex
        '
        Me.picNapex.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.picNapex.ErrorImage = Nothing
        Me.picNapex.Image = My.Resources.Resources.RenleTroLogo
        Me.picNapex.Location = New System.Drawing.Point(872, 135)
        Me.picNapex.Margin = New System.Windows.Forms.Padding(4)
        Me.picNapex.Name = "picNapex"
        Me.picNapex.Size = New System.Drawing.Size(157, 111)
        Me.picNapex.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picNapex.TabIndex = 36
        Me.picNapex.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkGray
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cbToolIDs)
        Me.Panel1.Location = New System.Drawing.Point(35, 5)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(574, 56)
        Me.Panel1.TabIndex = 56
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1080, 740)
        Me.Controls.Add(Me.pnlCheckInOut)
        Me.Controls.Add(Me.tcMain)
        Me.Controls.Add(Me.btnCheckOutTools1)
        Me.Controls.Add(Me.lblCartId)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblCartIdValue)
        Me.Controls.Add(Me.lblZone)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.lblZoneValue)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.btnCheckInTools1)
        Me.Controls.Add(Me.picNapex)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1021, 525)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inventory Monitor"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.tcMain.ResumeLayout(False)
        Me.tpTemplate.ResumeLayout(False)
        Me.pnlCheckInOut.ResumeLayout(False)
        Me.pnlCheckInOut.PerformLayout()
        CType(Me.cbToolIDs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDetails.ResumeLayout(False)
        Me.gbDetails.PerformLayout()
        Me.cmsCheckInOut.ResumeLayout(False)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNapex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
