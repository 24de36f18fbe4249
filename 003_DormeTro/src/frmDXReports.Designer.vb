<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDXReports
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
        Me.btnCheckedInDevices = New System.Windows.Forms.Button()
        Me.cmsRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnActivityHistory = New System.Windows.Forms.Button()
        Me.btnInventories = New System.Windows.Forms.Button()
        Me.btnCheckedOutDevices = New System.Windows.Forms.Button()
        Me.btnDeviceUsageSummary = New System.Windows.Forms.Button()
        Me.btnActionLog = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnActivityByEmployee = New System.Windows.Forms.Button()
        Me.btnCurrentInventory = New System.Windows.Forms.Button()
        Me.btnMaintenance = New System.Windows.Forms.Button()
        Me.btnRprMaintActvty = New System.Windows.Forms.Button()
        Me.btnAlrmReport = New System.Windows.Forms.Button()
        Me.cmsRightClick.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCheckedInDevices
        '
        Me.btnCheckedInDevices.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCheckedInDevices.ContextMenuStrip = Me.cmsRightClick
        Me.btnCheckedInDevices.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckedInDevices.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckedInDevices.Location = New System.Drawing.Point(4, 169)
        Me.btnCheckedInDevices.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCheckedInDevices.Name = "btnCheckedInDevices"
        Me.btnCheckedInDevices.Size = New System.Drawing.Size(461, 48)
        Me.btnCheckedInDevices.TabIndex = 1
        Me.btnCheckedInDevices.Text = "Checked In Devices"
        Me.btnCheckedInDevices.UseVisualStyleBackColor = False
        '
        'cmsRightClick
        '
        Me.cmsRightClick.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem})
        Me.cmsRightClick.Name = "cmsRightClick"
        Me.cmsRightClick.Size = New System.Drawing.Size(105, 28)
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(104, 24)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'btnActivityHistory
        '
        Me.btnActivityHistory.BackColor = System.Drawing.Color.Gainsboro
        Me.btnActivityHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActivityHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivityHistory.Location = New System.Drawing.Point(4, 2)
        Me.btnActivityHistory.Margin = New System.Windows.Forms.Padding(4)
        Me.btnActivityHistory.Name = "btnActivityHistory"
        Me.btnActivityHistory.Size = New System.Drawing.Size(461, 48)
        Me.btnActivityHistory.TabIndex = 2
        Me.btnActivityHistory.Text = "Device Activity"
        Me.btnActivityHistory.UseVisualStyleBackColor = False
        '
        'btnInventories
        '
        Me.btnInventories.BackColor = System.Drawing.Color.Gainsboro
        Me.btnInventories.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInventories.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInventories.Location = New System.Drawing.Point(4, 390)
        Me.btnInventories.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInventories.Name = "btnInventories"
        Me.btnInventories.Size = New System.Drawing.Size(461, 48)
        Me.btnInventories.TabIndex = 3
        Me.btnInventories.Text = "Inventories"
        Me.btnInventories.UseVisualStyleBackColor = False
        '
        'btnCheckedOutDevices
        '
        Me.btnCheckedOutDevices.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCheckedOutDevices.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckedOutDevices.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckedOutDevices.Location = New System.Drawing.Point(4, 224)
        Me.btnCheckedOutDevices.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCheckedOutDevices.Name = "btnCheckedOutDevices"
        Me.btnCheckedOutDevices.Size = New System.Drawing.Size(461, 48)
        Me.btnCheckedOutDevices.TabIndex = 4
        Me.btnCheckedOutDevices.Text = "Checked Out Devices"
        Me.btnCheckedOutDevices.UseVisualStyleBackColor = False
        '
        'btnDeviceUsageSummary
        '
        Me.btnDeviceUsageSummary.BackColor = System.Drawing.Color.Gainsboro
        Me.btnDeviceUsageSummary.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeviceUsageSummary.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeviceUsageSummary.Location = New System.Drawing.Point(4, 279)
        Me.btnDeviceUsageSummary.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDeviceUsageSummary.Name = "btnDeviceUsageSummary"
        Me.btnDeviceUsageSummary.Size = New System.Drawing.Size(461, 48)
        Me.btnDeviceUsageSummary.TabIndex = 5
        Me.btnDeviceUsageSummary.Text = "Device Usage Summary"
        Me.btnDeviceUsageSummary.UseVisualStyleBackColor = False
        '
        'btnActionLog
        '
        Me.btnActionLog.BackColor = System.Drawing.Color.Gainsboro
        Me.btnActionLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActionLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActionLog.Location = New System.Drawing.Point(4, 562)
        Me.btnActionLog.Margin = New System.Windows.Forms.Padding(4)
        Me.btnActionLog.Name = "btnActionLog"
        Me.btnActionLog.Size = New System.Drawing.Size(461, 48)
        Me.btnActionLog.TabIndex = 6
        Me.btnActionLog.Text = "Action Log"
        Me.btnActionLog.UseVisualStyleBackColor = False
        Me.btnActionLog.Visible = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.MistyRose
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(4, 618)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(461, 48)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnActivityByEmployee
        '
        Me.btnActivityByEmployee.BackColor = System.Drawing.Color.Gainsboro
        Me.btnActivityByEmployee.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActivityByEmployee.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnActivityByEmployee.Location = New System.Drawing.Point(4, 58)
        Me.btnActivityByEmployee.Margin = New System.Windows.Forms.Padding(4)
        Me.btnActivityByEmployee.Name = "btnActivityByEmployee"
        Me.btnActivityByEmployee.Size = New System.Drawing.Size(461, 48)
        Me.btnActivityByEmployee.TabIndex = 8
        Me.btnActivityByEmployee.Text = "Activity By Employee"
        Me.btnActivityByEmployee.UseVisualStyleBackColor = False
        '
        'btnCurrentInventory
        '
        Me.btnCurrentInventory.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCurrentInventory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCurrentInventory.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCurrentInventory.Location = New System.Drawing.Point(4, 113)
        Me.btnCurrentInventory.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCurrentInventory.Name = "btnCurrentInventory"
        Me.btnCurrentInventory.Size = New System.Drawing.Size(461, 48)
        Me.btnCurrentInventory.TabIndex = 9
        Me.btnCurrentInventory.Text = "Current Inventory"
        Me.btnCurrentInventory.UseVisualStyleBackColor = False
        '
        'btnMaintenance
        '
        Me.btnMaintenance.BackColor = System.Drawing.Color.Gainsboro
        Me.btnMaintenance.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMaintenance.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMaintenance.Location = New System.Drawing.Point(4, 335)
        Me.btnMaintenance.Margin = New System.Windows.Forms.Padding(4)
        Me.btnMaintenance.Name = "btnMaintenance"
        Me.btnMaintenance.Size = New System.Drawing.Size(461, 48)
        Me.btnMaintenance.TabIndex = 10
        Me.btnMaintenance.Text = "Maintenance Report"
        Me.btnMaintenance.UseVisualStyleBackColor = False
        '
        'btnRprMaintActvty
        '
        Me.btnRprMaintActvty.BackColor = System.Drawing.Color.Gainsboro
        Me.btnRprMaintActvty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRprMaintActvty.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRprMaintActvty.Location = New System.Drawing.Point(4, 446)
        Me.btnRprMaintActvty.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRprMaintActvty.Name = "btnRprMaintActvty"
        Me.btnRprMaintActvty.Size = New System.Drawing.Size(461, 48)
        Me.btnRprMaintActvty.TabIndex = 11
        Me.btnRprMaintActvty.Text = "Rpr / Maint Activity"
        Me.btnRprMaintActvty.UseVisualStyleBackColor = False
        '
        'btnAlrmReport
        '
        Me.btnAlrmReport.BackColor = System.Drawing.Color.Gainsboro
        Me.btnAlrmReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAlrmReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAlrmReport.Location = New System.Drawing.Point(4, 501)
        Me.btnAlrmReport.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAlrmReport.Name = "btnAlrmReport"
        Me.btnAlrmReport.Size = New System.Drawing.Size(461, 48)
        Me.btnAlrmReport.TabIndex = 12
        Me.btnAlrmReport.Text = "Alarm Report"
        Me.btnAlrmReport.UseVisualStyleBackColor = False
        '
        'frmDXReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(470, 681)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnAlrmReport)
        Me.Controls.Add(Me.btnRprMaintActvty)
        Me.Controls.Add(Me.btnMaintenance)
        Me.Controls.Add(Me.btnActionLog)
        Me.Controls.Add(Me.btnCurrentInventory)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnActivityByEmployee)
        Me.Controls.Add(Me.btnActivityHistory)
        Me.Controls.Add(Me.btnCheckedInDevices)
        Me.Controls.Add(Me.btnInventories)
        Me.Controls.Add(Me.btnCheckedOutDevices)
        Me.Controls.Add(Me.btnDeviceUsageSummary)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmDXReports"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reports"
        Me.cmsRightClick.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCheckedInDevices As System.Windows.Forms.Button
    Friend WithEvents btnActivityHistory As System.Windows.Forms.Button
    Friend WithEvents btnInventories As System.Windows.Forms.Button
    Friend WithEvents btnCheckedOutDevices As System.Windows.Forms.Button
    Friend WithEvents btnDeviceUsageSummary As System.Windows.Forms.Button
    Friend WithEvents btnActionLog As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents cmsRightClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnActivityByEmployee As Button
    Friend WithEvents btnCurrentInventory As Button
    Friend WithEvents btnMaintenance As Button
    Friend WithEvents btnRprMaintActvty As Button
    Friend WithEvents btnAlrmReport As Button
End Class
