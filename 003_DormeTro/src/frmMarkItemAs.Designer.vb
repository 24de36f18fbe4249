<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMarkItemAs
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMarkItemAs))
        Me.lvAssets = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsToolOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.rbUnKnown = New System.Windows.Forms.RadioButton()
        Me.rbInstalled = New System.Windows.Forms.RadioButton()
        Me.rbInService = New System.Windows.Forms.RadioButton()
        Me.rbContaminated = New System.Windows.Forms.RadioButton()
        Me.rbICP = New System.Windows.Forms.RadioButton()
        Me.rbBroken = New System.Windows.Forms.RadioButton()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbOutOfService = New System.Windows.Forms.RadioButton()
        Me.rbOutForMaint = New System.Windows.Forms.RadioButton()
        Me.rbOnDemand = New System.Windows.Forms.RadioButton()
        Me.rbLost = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnSaveInspectionDate = New System.Windows.Forms.Button()
        Me.dtpExpirationDAte = New System.Windows.Forms.DateTimePicker()
        Me.dtpInspectionDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnSaveReturnDate = New System.Windows.Forms.Button()
        Me.dtpReturnDate = New System.Windows.Forms.DateTimePicker()
        Me.btnStartRFID = New System.Windows.Forms.Button()
        Me.lblSelectedItemsCnt = New System.Windows.Forms.Label()
        Me.lblToolID = New System.Windows.Forms.Label()
        Me.cmsToolOptions.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lvAssets
        '
        Me.lvAssets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvAssets.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvAssets.ContextMenuStrip = Me.cmsToolOptions
        Me.lvAssets.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvAssets.FullRowSelect = True
        Me.lvAssets.HideSelection = False
        Me.lvAssets.Location = New System.Drawing.Point(15, 22)
        Me.lvAssets.Margin = New System.Windows.Forms.Padding(4)
        Me.lvAssets.Name = "lvAssets"
        Me.lvAssets.Size = New System.Drawing.Size(774, 790)
        Me.lvAssets.TabIndex = 0
        Me.lvAssets.UseCompatibleStateImageBehavior = False
        Me.lvAssets.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Description"
        Me.ColumnHeader1.Width = 225
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "TagID"
        Me.ColumnHeader2.Width = 101
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Tool ID"
        Me.ColumnHeader3.Width = 95
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Disposition"
        Me.ColumnHeader4.Width = 140
        '
        'cmsToolOptions
        '
        Me.cmsToolOptions.Enabled = False
        Me.cmsToolOptions.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsToolOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolToolStripMenuItem})
        Me.cmsToolOptions.Name = "cmsToolOptions"
        Me.cmsToolOptions.Size = New System.Drawing.Size(156, 28)
        Me.cmsToolOptions.Text = "Delete Tool"
        '
        'DeleteToolToolStripMenuItem
        '
        Me.DeleteToolToolStripMenuItem.Enabled = False
        Me.DeleteToolToolStripMenuItem.Name = "DeleteToolToolStripMenuItem"
        Me.DeleteToolToolStripMenuItem.Size = New System.Drawing.Size(155, 24)
        Me.DeleteToolToolStripMenuItem.Text = "Delete Tool"
        '
        'rbUnKnown
        '
        Me.rbUnKnown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbUnKnown.AutoSize = True
        Me.rbUnKnown.Location = New System.Drawing.Point(20, 27)
        Me.rbUnKnown.Margin = New System.Windows.Forms.Padding(4)
        Me.rbUnKnown.Name = "rbUnKnown"
        Me.rbUnKnown.Size = New System.Drawing.Size(87, 21)
        Me.rbUnKnown.TabIndex = 1
        Me.rbUnKnown.TabStop = True
        Me.rbUnKnown.Text = "Unknown"
        Me.rbUnKnown.UseVisualStyleBackColor = True
        '
        'rbInstalled
        '
        Me.rbInstalled.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbInstalled.AutoSize = True
        Me.rbInstalled.Location = New System.Drawing.Point(20, 142)
        Me.rbInstalled.Margin = New System.Windows.Forms.Padding(4)
        Me.rbInstalled.Name = "rbInstalled"
        Me.rbInstalled.Size = New System.Drawing.Size(81, 21)
        Me.rbInstalled.TabIndex = 3
        Me.rbInstalled.TabStop = True
        Me.rbInstalled.Text = "Installed"
        Me.rbInstalled.UseVisualStyleBackColor = True
        '
        'rbInService
        '
        Me.rbInService.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbInService.AutoSize = True
        Me.rbInService.Location = New System.Drawing.Point(20, 113)
        Me.rbInService.Margin = New System.Windows.Forms.Padding(4)
        Me.rbInService.Name = "rbInService"
        Me.rbInService.Size = New System.Drawing.Size(91, 21)
        Me.rbInService.TabIndex = 4
        Me.rbInService.TabStop = True
        Me.rbInService.Text = "In Service"
        Me.rbInService.UseVisualStyleBackColor = True
        '
        'rbContaminated
        '
        Me.rbContaminated.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbContaminated.AutoSize = True
        Me.rbContaminated.Location = New System.Drawing.Point(20, 198)
        Me.rbContaminated.Margin = New System.Windows.Forms.Padding(4)
        Me.rbContaminated.Name = "rbContaminated"
        Me.rbContaminated.Size = New System.Drawing.Size(116, 21)
        Me.rbContaminated.TabIndex = 5
        Me.rbContaminated.TabStop = True
        Me.rbContaminated.Text = "Contaminated"
        Me.rbContaminated.UseVisualStyleBackColor = True
        '
        'rbICP
        '
        Me.rbICP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbICP.AutoSize = True
        Me.rbICP.Location = New System.Drawing.Point(20, 84)
        Me.rbICP.Margin = New System.Windows.Forms.Padding(4)
        Me.rbICP.Name = "rbICP"
        Me.rbICP.Size = New System.Drawing.Size(50, 21)
        Me.rbICP.TabIndex = 6
        Me.rbICP.TabStop = True
        Me.rbICP.Text = "ICP"
        Me.rbICP.UseVisualStyleBackColor = True
        '
        'rbBroken
        '
        Me.rbBroken.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbBroken.AutoSize = True
        Me.rbBroken.Location = New System.Drawing.Point(20, 55)
        Me.rbBroken.Margin = New System.Windows.Forms.Padding(4)
        Me.rbBroken.Name = "rbBroken"
        Me.rbBroken.Size = New System.Drawing.Size(74, 21)
        Me.rbBroken.TabIndex = 7
        Me.rbBroken.TabStop = True
        Me.rbBroken.Text = "Broken"
        Me.rbBroken.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Location = New System.Drawing.Point(23, 319)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(120, 36)
        Me.btnSave.TabIndex = 8
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'StatusStrip
        '
        Me.StatusStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessage})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 820)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(1004, 31)
        Me.StatusStrip.TabIndex = 22
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'tsslMessage
        '
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(984, 25)
        Me.tsslMessage.Spring = True
        Me.tsslMessage.Text = "StatusMessage"
        '
        'btnDone
        '
        Me.btnDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDone.BackColor = System.Drawing.Color.Gainsboro
        Me.btnDone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDone.Location = New System.Drawing.Point(900, 743)
        Me.btnDone.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(100, 28)
        Me.btnDone.TabIndex = 23
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rbOutOfService)
        Me.GroupBox1.Controls.Add(Me.rbOutForMaint)
        Me.GroupBox1.Controls.Add(Me.rbOnDemand)
        Me.GroupBox1.Controls.Add(Me.rbLost)
        Me.GroupBox1.Controls.Add(Me.rbICP)
        Me.GroupBox1.Controls.Add(Me.rbUnKnown)
        Me.GroupBox1.Controls.Add(Me.rbInstalled)
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.Controls.Add(Me.rbInService)
        Me.GroupBox1.Controls.Add(Me.rbBroken)
        Me.GroupBox1.Controls.Add(Me.rbContaminated)
        Me.GroupBox1.Location = New System.Drawing.Point(805, 56)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(183, 368)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Change Status"
        '
        'rbOutOfService
        '
        Me.rbOutOfService.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbOutOfService.AutoSize = True
        Me.rbOutOfService.Location = New System.Drawing.Point(20, 283)
        Me.rbOutOfService.Margin = New System.Windows.Forms.Padding(4)
        Me.rbOutOfService.Name = "rbOutOfService"
        Me.rbOutOfService.Size = New System.Drawing.Size(119, 21)
        Me.rbOutOfService.TabIndex = 12
        Me.rbOutOfService.TabStop = True
        Me.rbOutOfService.Text = "Out of Service"
        Me.rbOutOfService.UseVisualStyleBackColor = True
        '
        'rbOutForMaint
        '
        Me.rbOutForMaint.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbOutForMaint.AutoSize = True
        Me.rbOutForMaint.Location = New System.Drawing.Point(20, 255)
        Me.rbOutForMaint.Margin = New System.Windows.Forms.Padding(4)
        Me.rbOutForMaint.Name = "rbOutForMaint"
        Me.rbOutForMaint.Size = New System.Drawing.Size(144, 21)
        Me.rbOutForMaint.TabIndex = 11
        Me.rbOutForMaint.TabStop = True
        Me.rbOutForMaint.Text = "Out Maint / Repair"
        Me.rbOutForMaint.UseVisualStyleBackColor = True
        '
        'rbOnDemand
        '
        Me.rbOnDemand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbOnDemand.AutoSize = True
        Me.rbOnDemand.Location = New System.Drawing.Point(20, 226)
        Me.rbOnDemand.Margin = New System.Windows.Forms.Padding(4)
        Me.rbOnDemand.Name = "rbOnDemand"
        Me.rbOnDemand.Size = New System.Drawing.Size(105, 21)
        Me.rbOnDemand.TabIndex = 10
        Me.rbOnDemand.TabStop = True
        Me.rbOnDemand.Text = "On Demand"
        Me.rbOnDemand.UseVisualStyleBackColor = True
        '
        'rbLost
        '
        Me.rbLost.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbLost.AutoSize = True
        Me.rbLost.Location = New System.Drawing.Point(20, 170)
        Me.rbLost.Margin = New System.Windows.Forms.Padding(4)
        Me.rbLost.Name = "rbLost"
        Me.rbLost.Size = New System.Drawing.Size(56, 21)
        Me.rbLost.TabIndex = 9
        Me.rbLost.TabStop = True
        Me.rbLost.Text = "Lost"
        Me.rbLost.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnSaveInspectionDate)
        Me.GroupBox2.Controls.Add(Me.dtpExpirationDAte)
        Me.GroupBox2.Controls.Add(Me.dtpInspectionDate)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(811, 432)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(177, 190)
        Me.GroupBox2.TabIndex = 25
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Set Inspection Dates"
        '
        'btnSaveInspectionDate
        '
        Me.btnSaveInspectionDate.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSaveInspectionDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveInspectionDate.Location = New System.Drawing.Point(36, 144)
        Me.btnSaveInspectionDate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveInspectionDate.Name = "btnSaveInspectionDate"
        Me.btnSaveInspectionDate.Size = New System.Drawing.Size(100, 28)
        Me.btnSaveInspectionDate.TabIndex = 4
        Me.btnSaveInspectionDate.Text = "Save"
        Me.btnSaveInspectionDate.UseVisualStyleBackColor = False
        '
        'dtpExpirationDAte
        '
        Me.dtpExpirationDAte.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpExpirationDAte.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpExpirationDAte.Location = New System.Drawing.Point(17, 102)
        Me.dtpExpirationDAte.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpExpirationDAte.Name = "dtpExpirationDAte"
        Me.dtpExpirationDAte.Size = New System.Drawing.Size(143, 22)
        Me.dtpExpirationDAte.TabIndex = 3
        '
        'dtpInspectionDate
        '
        Me.dtpInspectionDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpInspectionDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInspectionDate.Location = New System.Drawing.Point(17, 44)
        Me.dtpInspectionDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpInspectionDate.Name = "dtpInspectionDate"
        Me.dtpInspectionDate.Size = New System.Drawing.Size(143, 22)
        Me.dtpInspectionDate.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 82)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Expiration Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Inspection Date"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.btnSaveReturnDate)
        Me.GroupBox3.Controls.Add(Me.dtpReturnDate)
        Me.GroupBox3.Location = New System.Drawing.Point(812, 630)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(176, 105)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Expected Return Date"
        '
        'btnSaveReturnDate
        '
        Me.btnSaveReturnDate.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSaveReturnDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveReturnDate.Location = New System.Drawing.Point(36, 61)
        Me.btnSaveReturnDate.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveReturnDate.Name = "btnSaveReturnDate"
        Me.btnSaveReturnDate.Size = New System.Drawing.Size(100, 28)
        Me.btnSaveReturnDate.TabIndex = 1
        Me.btnSaveReturnDate.Text = "Save"
        Me.btnSaveReturnDate.UseVisualStyleBackColor = False
        '
        'dtpReturnDate
        '
        Me.dtpReturnDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpReturnDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpReturnDate.Location = New System.Drawing.Point(16, 23)
        Me.dtpReturnDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpReturnDate.Name = "dtpReturnDate"
        Me.dtpReturnDate.Size = New System.Drawing.Size(143, 22)
        Me.dtpReturnDate.TabIndex = 0
        '
        'btnStartRFID
        '
        Me.btnStartRFID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStartRFID.BackColor = System.Drawing.Color.Gainsboro
        Me.btnStartRFID.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartRFID.Location = New System.Drawing.Point(798, 743)
        Me.btnStartRFID.Margin = New System.Windows.Forms.Padding(4)
        Me.btnStartRFID.Name = "btnStartRFID"
        Me.btnStartRFID.Size = New System.Drawing.Size(100, 28)
        Me.btnStartRFID.TabIndex = 27
        Me.btnStartRFID.Text = "Start RFID"
        Me.btnStartRFID.UseVisualStyleBackColor = False
        '
        'lblSelectedItemsCnt
        '
        Me.lblSelectedItemsCnt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSelectedItemsCnt.AutoSize = True
        Me.lblSelectedItemsCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelectedItemsCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectedItemsCnt.Location = New System.Drawing.Point(802, 783)
        Me.lblSelectedItemsCnt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSelectedItemsCnt.Name = "lblSelectedItemsCnt"
        Me.lblSelectedItemsCnt.Size = New System.Drawing.Size(170, 22)
        Me.lblSelectedItemsCnt.TabIndex = 28
        Me.lblSelectedItemsCnt.Tag = "# of Selected Items:  "
        Me.lblSelectedItemsCnt.Text = "# of Selected Items:  "
        '
        'lblToolID
        '
        Me.lblToolID.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblToolID.BackColor = System.Drawing.SystemColors.Info
        Me.lblToolID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblToolID.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToolID.Location = New System.Drawing.Point(797, 19)
        Me.lblToolID.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblToolID.Name = "lblToolID"
        Me.lblToolID.Size = New System.Drawing.Size(189, 23)
        Me.lblToolID.TabIndex = 29
        Me.lblToolID.Tag = ""
        Me.lblToolID.Text = "<Tool ID>"
        Me.lblToolID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMarkItemAs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 851)
        Me.Controls.Add(Me.lblToolID)
        Me.Controls.Add(Me.lblSelectedItemsCnt)
        Me.Controls.Add(Me.btnStartRFID)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.lvAssets)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(1022, 819)
        Me.Name = "frmMarkItemAs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Mark Item As...."
        Me.cmsToolOptions.ResumeLayout(False)
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvAssets As ListView
    Friend WithEvents rbUnKnown As RadioButton
    Friend WithEvents rbInstalled As RadioButton
    Friend WithEvents rbInService As RadioButton
    Friend WithEvents rbContaminated As RadioButton
    Friend WithEvents rbICP As RadioButton
    Friend WithEvents rbBroken As RadioButton
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents btnSave As Button
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents tsslMessage As ToolStripStatusLabel
    Friend WithEvents btnDone As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btnSaveInspectionDate As Button
    Friend WithEvents dtpExpirationDAte As DateTimePicker
    Friend WithEvents dtpInspectionDate As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents btnSaveReturnDate As Button
    Friend WithEvents dtpReturnDate As DateTimePicker
    Friend WithEvents rbLost As RadioButton
    Friend WithEvents btnStartRFID As Button
    Friend WithEvents cmsToolOptions As ContextMenuStrip
    Friend WithEvents DeleteToolToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents rbOutOfService As RadioButton
    Friend WithEvents rbOutForMaint As RadioButton
    Friend WithEvents rbOnDemand As RadioButton
    Friend WithEvents lblSelectedItemsCnt As Label
    Friend WithEvents lblToolID As Label
End Class
