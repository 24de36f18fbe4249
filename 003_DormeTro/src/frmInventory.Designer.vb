<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInventory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInventory))
        Me.lstSimpleTID = New System.Windows.Forms.ListBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslReaderStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrScanFlasher = New System.Windows.Forms.Timer(Me.components)
        Me.llClearList = New System.Windows.Forms.LinkLabel()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.btnSetup = New System.Windows.Forms.Button()
        Me.lvInventoryGood = New System.Windows.Forms.ListView()
        Me.chToolID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chSerialNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chInServiceDte = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chOutServiceDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chConsume = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsManualFind = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MarkFoundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvInventoryException = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnDone = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblItemsFound = New System.Windows.Forms.Label()
        Me.lblExpecting = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.tmrReaderStartup = New System.Windows.Forms.Timer(Me.components)
        Me.lblCheckedOutItem = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.StatusStrip.SuspendLayout()
        Me.cmsManualFind.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstSimpleTID
        '
        Me.lstSimpleTID.FormattingEnabled = True
        Me.lstSimpleTID.ItemHeight = 16
        Me.lstSimpleTID.Location = New System.Drawing.Point(16, 352)
        Me.lstSimpleTID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstSimpleTID.Name = "lstSimpleTID"
        Me.lstSimpleTID.Size = New System.Drawing.Size(116, 52)
        Me.lstSimpleTID.TabIndex = 0
        Me.lstSimpleTID.Visible = False
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.Aquamarine
        Me.btnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.Location = New System.Drawing.Point(731, 331)
        Me.btnStart.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(100, 65)
        Me.btnStart.TabIndex = 1
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = False
        Me.btnStart.Visible = False
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.Color.Tomato
        Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.Location = New System.Drawing.Point(853, 334)
        Me.btnStop.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(100, 59)
        Me.btnStop.TabIndex = 2
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = False
        Me.btnStop.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 599)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1028, 27)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'StatusStrip
        '
        Me.StatusStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsslReaderStatus, Me.tsslMessage})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 602)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(969, 50)
        Me.StatusStrip.TabIndex = 10
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(87, 44)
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
        Me.tsslReaderStatus.Name = "tsslReaderStatus"
        Me.tsslReaderStatus.Size = New System.Drawing.Size(200, 44)
        Me.tsslReaderStatus.Text = "<Status>"
        '
        'tsslMessage
        '
        Me.tsslMessage.AutoSize = False
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(662, 44)
        Me.tsslMessage.Spring = True
        Me.tsslMessage.Text = "<Message>"
        '
        'tmrScanFlasher
        '
        '
        'llClearList
        '
        Me.llClearList.AutoSize = True
        Me.llClearList.Location = New System.Drawing.Point(503, 374)
        Me.llClearList.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llClearList.Name = "llClearList"
        Me.llClearList.Size = New System.Drawing.Size(67, 17)
        Me.llClearList.TabIndex = 11
        Me.llClearList.TabStop = True
        Me.llClearList.Text = "Clear List"
        Me.llClearList.Visible = False
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(604, 374)
        Me.lblCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(51, 17)
        Me.lblCount.TabIndex = 12
        Me.lblCount.Text = "Label1"
        Me.lblCount.Visible = False
        '
        'btnSetup
        '
        Me.btnSetup.Location = New System.Drawing.Point(16, 374)
        Me.btnSetup.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(117, 41)
        Me.btnSetup.TabIndex = 13
        Me.btnSetup.Text = "Setup"
        Me.btnSetup.UseVisualStyleBackColor = True
        Me.btnSetup.Visible = False
        '
        'lvInventoryGood
        '
        Me.lvInventoryGood.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvInventoryGood.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chToolID, Me.chSerialNumber, Me.chDescription, Me.chInServiceDte, Me.chOutServiceDate, Me.chConsume})
        Me.lvInventoryGood.ContextMenuStrip = Me.cmsManualFind
        Me.lvInventoryGood.FullRowSelect = True
        Me.lvInventoryGood.HideSelection = False
        Me.lvInventoryGood.Location = New System.Drawing.Point(148, 31)
        Me.lvInventoryGood.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvInventoryGood.MultiSelect = False
        Me.lvInventoryGood.Name = "lvInventoryGood"
        Me.lvInventoryGood.Size = New System.Drawing.Size(804, 292)
        Me.lvInventoryGood.TabIndex = 14
        Me.lvInventoryGood.UseCompatibleStateImageBehavior = False
        Me.lvInventoryGood.View = System.Windows.Forms.View.Details
        '
        'chToolID
        '
        Me.chToolID.Text = "Device ID"
        Me.chToolID.Width = 119
        '
        'chSerialNumber
        '
        Me.chSerialNumber.Text = "Serial Number"
        Me.chSerialNumber.Width = 137
        '
        'chDescription
        '
        Me.chDescription.Text = "Description"
        Me.chDescription.Width = 126
        '
        'chInServiceDte
        '
        Me.chInServiceDte.Text = "In Serv. Date"
        Me.chInServiceDte.Width = 99
        '
        'chOutServiceDate
        '
        Me.chOutServiceDate.Text = "Out of Serv Date"
        Me.chOutServiceDate.Width = 93
        '
        'chConsume
        '
        Me.chConsume.Text = "Will Not be Returned"
        Me.chConsume.Width = 139
        '
        'cmsManualFind
        '
        Me.cmsManualFind.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsManualFind.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkFoundToolStripMenuItem})
        Me.cmsManualFind.Name = "cmsManualFind"
        Me.cmsManualFind.Size = New System.Drawing.Size(177, 28)
        '
        'MarkFoundToolStripMenuItem
        '
        Me.MarkFoundToolStripMenuItem.Name = "MarkFoundToolStripMenuItem"
        Me.MarkFoundToolStripMenuItem.Size = New System.Drawing.Size(176, 24)
        Me.MarkFoundToolStripMenuItem.Text = "Mark As Found"
        '
        'lvInventoryException
        '
        Me.lvInventoryException.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvInventoryException.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lvInventoryException.HideSelection = False
        Me.lvInventoryException.Location = New System.Drawing.Point(148, 409)
        Me.lvInventoryException.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lvInventoryException.Name = "lvInventoryException"
        Me.lvInventoryException.Size = New System.Drawing.Size(804, 125)
        Me.lvInventoryException.TabIndex = 15
        Me.lvInventoryException.UseCompatibleStateImageBehavior = False
        Me.lvInventoryException.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Device Id"
        Me.ColumnHeader1.Width = 116
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Serial Number"
        Me.ColumnHeader2.Width = 149
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Description"
        Me.ColumnHeader3.Width = 146
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "In Serv. Date"
        Me.ColumnHeader4.Width = 85
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Out of Serv. Date"
        Me.ColumnHeader5.Width = 102
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Will Not Be Returned"
        Me.ColumnHeader6.Width = 116
        '
        'btnDone
        '
        Me.btnDone.BackColor = System.Drawing.Color.LightSkyBlue
        Me.btnDone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDone.Location = New System.Drawing.Point(16, 286)
        Me.btnDone.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(100, 57)
        Me.btnDone.TabIndex = 16
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(133, 9)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(189, 18)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Expected Inventory Items"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(145, 386)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(189, 18)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "UnExpected Inventory Items"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblItemsFound)
        Me.Panel1.Controls.Add(Me.lblExpecting)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(8, 27)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(117, 173)
        Me.Panel1.TabIndex = 23
        '
        'lblItemsFound
        '
        Me.lblItemsFound.BackColor = System.Drawing.Color.DarkTurquoise
        Me.lblItemsFound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblItemsFound.Font = New System.Drawing.Font("Stencil", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemsFound.Location = New System.Drawing.Point(11, 118)
        Me.lblItemsFound.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblItemsFound.Name = "lblItemsFound"
        Me.lblItemsFound.Size = New System.Drawing.Size(91, 35)
        Me.lblItemsFound.TabIndex = 24
        Me.lblItemsFound.Text = "0"
        Me.lblItemsFound.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblExpecting
        '
        Me.lblExpecting.BackColor = System.Drawing.Color.MistyRose
        Me.lblExpecting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblExpecting.Font = New System.Drawing.Font("Stencil", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpecting.Location = New System.Drawing.Point(11, 31)
        Me.lblExpecting.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblExpecting.Name = "lblExpecting"
        Me.lblExpecting.Size = New System.Drawing.Size(91, 35)
        Me.lblExpecting.TabIndex = 23
        Me.lblExpecting.Text = "0"
        Me.lblExpecting.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 94)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 25)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Found"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 18)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Expecting"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Location = New System.Drawing.Point(16, 215)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 54)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'tmrReaderStartup
        '
        Me.tmrReaderStartup.Interval = 500
        '
        'lblCheckedOutItem
        '
        Me.lblCheckedOutItem.AutoSize = True
        Me.lblCheckedOutItem.BackColor = System.Drawing.Color.Tomato
        Me.lblCheckedOutItem.Location = New System.Drawing.Point(12, 437)
        Me.lblCheckedOutItem.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCheckedOutItem.Name = "lblCheckedOutItem"
        Me.lblCheckedOutItem.Size = New System.Drawing.Size(90, 17)
        Me.lblCheckedOutItem.TabIndex = 25
        Me.lblCheckedOutItem.Text = "Checked Out"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(12, 454)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 34)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Unknown Status " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Incorrect Location"
        '
        'frmInventory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Beige
        Me.ClientSize = New System.Drawing.Size(969, 652)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblCheckedOutItem)
        Me.Controls.Add(Me.lvInventoryException)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.lvInventoryGood)
        Me.Controls.Add(Me.btnSetup)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.llClearList)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lstSimpleTID)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MinimumSize = New System.Drawing.Size(985, 664)
        Me.Name = "frmInventory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inventory"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.cmsManualFind.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstSimpleTID As System.Windows.Forms.ListBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslReaderStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrScanFlasher As System.Windows.Forms.Timer
    Friend WithEvents llClearList As System.Windows.Forms.LinkLabel
    Friend WithEvents lblCount As Label
    Friend WithEvents btnSetup As Button
    Friend WithEvents lvInventoryGood As ListView
    Friend WithEvents chToolID As ColumnHeader
    Friend WithEvents chSerialNumber As ColumnHeader
    Friend WithEvents chDescription As ColumnHeader
    Friend WithEvents chConsume As ColumnHeader
    Friend WithEvents lvInventoryException As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents tsslMessage As ToolStripStatusLabel
    Friend WithEvents btnDone As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents chInServiceDte As ColumnHeader
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblItemsFound As Label
    Friend WithEvents lblExpecting As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents chOutServiceDate As ColumnHeader
    Friend WithEvents tmrReaderStartup As Timer
    Friend WithEvents lblCheckedOutItem As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents cmsManualFind As ContextMenuStrip
    Friend WithEvents MarkFoundToolStripMenuItem As ToolStripMenuItem
End Class
