<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditDeviceType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditDeviceType))
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lblSelectDeviceType = New System.Windows.Forms.Label()
        Me.llRemoveDeviceType = New System.Windows.Forms.LinkLabel()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.btnSaveDeviceType = New System.Windows.Forms.Button()
        Me.lblDeviceType = New System.Windows.Forms.Label()
        Me.txtDeviceType = New System.Windows.Forms.TextBox()
        Me.lstITDeviceType = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(220, 161)
        Me.chkActive.Margin = New System.Windows.Forms.Padding(4)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(68, 21)
        Me.chkActive.TabIndex = 17
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Gainsboro
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Location = New System.Drawing.Point(223, 41)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(125, 44)
        Me.btnAdd.TabIndex = 16
        Me.btnAdd.Text = "Add New Asset Type"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'lblSelectDeviceType
        '
        Me.lblSelectDeviceType.AutoSize = True
        Me.lblSelectDeviceType.Location = New System.Drawing.Point(12, 18)
        Me.lblSelectDeviceType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSelectDeviceType.Name = "lblSelectDeviceType"
        Me.lblSelectDeviceType.Size = New System.Drawing.Size(178, 17)
        Me.lblSelectDeviceType.TabIndex = 15
        Me.lblSelectDeviceType.Text = "Select a Asset Type to Edit"
        '
        'llRemoveDeviceType
        '
        Me.llRemoveDeviceType.AutoSize = True
        Me.llRemoveDeviceType.Location = New System.Drawing.Point(16, 289)
        Me.llRemoveDeviceType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llRemoveDeviceType.Name = "llRemoveDeviceType"
        Me.llRemoveDeviceType.Size = New System.Drawing.Size(194, 17)
        Me.llRemoveDeviceType.TabIndex = 14
        Me.llRemoveDeviceType.TabStop = True
        Me.llRemoveDeviceType.Text = "Remove Selected Asset Type"
        '
        'btnDone
        '
        Me.btnDone.BackColor = System.Drawing.Color.Gainsboro
        Me.btnDone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDone.Location = New System.Drawing.Point(220, 275)
        Me.btnDone.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(128, 31)
        Me.btnDone.TabIndex = 13
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = False
        '
        'btnSaveDeviceType
        '
        Me.btnSaveDeviceType.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSaveDeviceType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveDeviceType.Location = New System.Drawing.Point(220, 207)
        Me.btnSaveDeviceType.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveDeviceType.Name = "btnSaveDeviceType"
        Me.btnSaveDeviceType.Size = New System.Drawing.Size(128, 52)
        Me.btnSaveDeviceType.TabIndex = 12
        Me.btnSaveDeviceType.Text = "Save Asset Type"
        Me.btnSaveDeviceType.UseVisualStyleBackColor = False
        '
        'lblDeviceType
        '
        Me.lblDeviceType.AutoSize = True
        Me.lblDeviceType.Location = New System.Drawing.Point(216, 100)
        Me.lblDeviceType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDeviceType.Name = "lblDeviceType"
        Me.lblDeviceType.Size = New System.Drawing.Size(79, 17)
        Me.lblDeviceType.TabIndex = 11
        Me.lblDeviceType.Text = "Asset Type"
        '
        'txtDeviceType
        '
        Me.txtDeviceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDeviceType.Location = New System.Drawing.Point(219, 123)
        Me.txtDeviceType.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDeviceType.Name = "txtDeviceType"
        Me.txtDeviceType.Size = New System.Drawing.Size(229, 27)
        Me.txtDeviceType.TabIndex = 10
        '
        'lstITDeviceType
        '
        Me.lstITDeviceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstITDeviceType.FormattingEnabled = True
        Me.lstITDeviceType.ItemHeight = 20
        Me.lstITDeviceType.Location = New System.Drawing.Point(16, 41)
        Me.lstITDeviceType.Margin = New System.Windows.Forms.Padding(4)
        Me.lstITDeviceType.Name = "lstITDeviceType"
        Me.lstITDeviceType.Size = New System.Drawing.Size(196, 244)
        Me.lstITDeviceType.TabIndex = 9
        '
        'frmEditDeviceType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(467, 357)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblSelectDeviceType)
        Me.Controls.Add(Me.llRemoveDeviceType)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.btnSaveDeviceType)
        Me.Controls.Add(Me.lblDeviceType)
        Me.Controls.Add(Me.txtDeviceType)
        Me.Controls.Add(Me.lstITDeviceType)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEditDeviceType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Edit Asset Type"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkActive As CheckBox
    Friend WithEvents btnAdd As Button
    Friend WithEvents lblSelectDeviceType As Label
    Friend WithEvents llRemoveDeviceType As LinkLabel
    Friend WithEvents btnDone As Button
    Friend WithEvents btnSaveDeviceType As Button
    Friend WithEvents lblDeviceType As Label
    Friend WithEvents txtDeviceType As TextBox
    Friend WithEvents lstITDeviceType As ListBox
End Class
