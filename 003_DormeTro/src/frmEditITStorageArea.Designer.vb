<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditITStorageArea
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditITStorageArea))
        Me.lstITStorageArea = New System.Windows.Forms.ListBox()
        Me.txtNewArea = New System.Windows.Forms.TextBox()
        Me.lblStorageArea = New System.Windows.Forms.Label()
        Me.btnSaveArea = New System.Windows.Forms.Button()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.llRemoveZone = New System.Windows.Forms.LinkLabel()
        Me.lblSelectStorageArea = New System.Windows.Forms.Label()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lstITStorageArea
        '
        Me.lstITStorageArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstITStorageArea.FormattingEnabled = True
        Me.lstITStorageArea.ItemHeight = 20
        Me.lstITStorageArea.Location = New System.Drawing.Point(11, 39)
        Me.lstITStorageArea.Margin = New System.Windows.Forms.Padding(4)
        Me.lstITStorageArea.Name = "lstITStorageArea"
        Me.lstITStorageArea.Size = New System.Drawing.Size(191, 224)
        Me.lstITStorageArea.TabIndex = 0
        '
        'txtNewArea
        '
        Me.txtNewArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewArea.Location = New System.Drawing.Point(213, 121)
        Me.txtNewArea.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNewArea.Name = "txtNewArea"
        Me.txtNewArea.Size = New System.Drawing.Size(229, 27)
        Me.txtNewArea.TabIndex = 1
        '
        'lblStorageArea
        '
        Me.lblStorageArea.AutoSize = True
        Me.lblStorageArea.Location = New System.Drawing.Point(211, 98)
        Me.lblStorageArea.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStorageArea.Name = "lblStorageArea"
        Me.lblStorageArea.Size = New System.Drawing.Size(92, 17)
        Me.lblStorageArea.TabIndex = 2
        Me.lblStorageArea.Text = "Storage Area"
        '
        'btnSaveArea
        '
        Me.btnSaveArea.BackColor = System.Drawing.Color.Gainsboro
        Me.btnSaveArea.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveArea.Location = New System.Drawing.Point(215, 206)
        Me.btnSaveArea.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveArea.Name = "btnSaveArea"
        Me.btnSaveArea.Size = New System.Drawing.Size(147, 52)
        Me.btnSaveArea.TabIndex = 3
        Me.btnSaveArea.Text = "Save Storage Area"
        Me.btnSaveArea.UseVisualStyleBackColor = False
        '
        'btnDone
        '
        Me.btnDone.BackColor = System.Drawing.Color.Gainsboro
        Me.btnDone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDone.Location = New System.Drawing.Point(215, 273)
        Me.btnDone.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(147, 31)
        Me.btnDone.TabIndex = 4
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = False
        '
        'llRemoveZone
        '
        Me.llRemoveZone.AutoSize = True
        Me.llRemoveZone.Location = New System.Drawing.Point(11, 288)
        Me.llRemoveZone.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.llRemoveZone.Name = "llRemoveZone"
        Me.llRemoveZone.Size = New System.Drawing.Size(153, 17)
        Me.llRemoveZone.TabIndex = 5
        Me.llRemoveZone.TabStop = True
        Me.llRemoveZone.Text = "Remove Selected Area"
        '
        'lblSelectStorageArea
        '
        Me.lblSelectStorageArea.AutoSize = True
        Me.lblSelectStorageArea.Location = New System.Drawing.Point(7, 20)
        Me.lblSelectStorageArea.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSelectStorageArea.Name = "lblSelectStorageArea"
        Me.lblSelectStorageArea.Size = New System.Drawing.Size(191, 17)
        Me.lblSelectStorageArea.TabIndex = 6
        Me.lblSelectStorageArea.Text = "Select a Storage Area to Edit"
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Gainsboro
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Location = New System.Drawing.Point(217, 39)
        Me.btnAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(145, 44)
        Me.btnAdd.TabIndex = 7
        Me.btnAdd.Text = "Add New Storage Area"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'chkActive
        '
        Me.chkActive.AutoSize = True
        Me.chkActive.Location = New System.Drawing.Point(215, 160)
        Me.chkActive.Margin = New System.Windows.Forms.Padding(4)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Size = New System.Drawing.Size(68, 21)
        Me.chkActive.TabIndex = 8
        Me.chkActive.Text = "Active"
        Me.chkActive.UseVisualStyleBackColor = True
        '
        'frmEditITStorageArea
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 329)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.lblSelectStorageArea)
        Me.Controls.Add(Me.llRemoveZone)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.btnSaveArea)
        Me.Controls.Add(Me.lblStorageArea)
        Me.Controls.Add(Me.txtNewArea)
        Me.Controls.Add(Me.lstITStorageArea)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEditITStorageArea"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Edit Storage Area"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstITStorageArea As System.Windows.Forms.ListBox
    Friend WithEvents txtNewArea As System.Windows.Forms.TextBox
    Friend WithEvents lblStorageArea As System.Windows.Forms.Label
    Friend WithEvents btnSaveArea As System.Windows.Forms.Button
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents llRemoveZone As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSelectStorageArea As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox
End Class
