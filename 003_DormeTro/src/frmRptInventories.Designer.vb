<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRptInventories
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRptInventories))
        Me.cboInventories = New System.Windows.Forms.ComboBox()
        Me.lblInventories = New System.Windows.Forms.Label()
        Me.btnCreateReport = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cboInventories
        '
        Me.cboInventories.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInventories.FormatString = "G"
        Me.cboInventories.FormattingEnabled = True
        Me.cboInventories.Location = New System.Drawing.Point(29, 57)
        Me.cboInventories.Margin = New System.Windows.Forms.Padding(4)
        Me.cboInventories.Name = "cboInventories"
        Me.cboInventories.Size = New System.Drawing.Size(290, 33)
        Me.cboInventories.TabIndex = 0
        '
        'lblInventories
        '
        Me.lblInventories.AutoSize = True
        Me.lblInventories.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInventories.Location = New System.Drawing.Point(124, 28)
        Me.lblInventories.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInventories.Name = "lblInventories"
        Me.lblInventories.Size = New System.Drawing.Size(90, 20)
        Me.lblInventories.TabIndex = 1
        Me.lblInventories.Text = "Inventories"
        '
        'btnCreateReport
        '
        Me.btnCreateReport.BackColor = System.Drawing.Color.Gainsboro
        Me.btnCreateReport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreateReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateReport.Location = New System.Drawing.Point(29, 121)
        Me.btnCreateReport.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreateReport.Name = "btnCreateReport"
        Me.btnCreateReport.Size = New System.Drawing.Size(112, 59)
        Me.btnCreateReport.TabIndex = 6
        Me.btnCreateReport.Text = "Create Report"
        Me.btnCreateReport.UseVisualStyleBackColor = False
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Gainsboro
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(207, 121)
        Me.btnExit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(112, 59)
        Me.btnExit.TabIndex = 18
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'frmRptInventories
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(372, 224)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnCreateReport)
        Me.Controls.Add(Me.lblInventories)
        Me.Controls.Add(Me.cboInventories)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmRptInventories"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Inventory Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboInventories As ComboBox
    Friend WithEvents lblInventories As Label
    Friend WithEvents btnCreateReport As Button
    Friend WithEvents btnExit As Button
End Class
