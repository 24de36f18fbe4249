<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRemarks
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditRemarks))
        Me.lblWG = New System.Windows.Forms.Label()
        Me.btnRemoveRemark = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtNewRemark = New System.Windows.Forms.TextBox()
        Me.btnAddRemark = New System.Windows.Forms.Button()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.lstRemarks = New System.Windows.Forms.ListBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWG
        '
        Me.lblWG.AutoSize = True
        Me.lblWG.Location = New System.Drawing.Point(15, 14)
        Me.lblWG.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWG.Name = "lblWG"
        Me.lblWG.Size = New System.Drawing.Size(126, 17)
        Me.lblWG.TabIndex = 8
        Me.lblWG.Text = "Enter New Remark"
        '
        'btnRemoveRemark
        '
        Me.btnRemoveRemark.BackColor = System.Drawing.Color.Gainsboro
        Me.btnRemoveRemark.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveRemark.Location = New System.Drawing.Point(29, 172)
        Me.btnRemoveRemark.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRemoveRemark.Name = "btnRemoveRemark"
        Me.btnRemoveRemark.Size = New System.Drawing.Size(208, 39)
        Me.btnRemoveRemark.TabIndex = 8
        Me.btnRemoveRemark.Text = "Remove Remark"
        Me.btnRemoveRemark.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblWG)
        Me.Panel1.Controls.Add(Me.txtNewRemark)
        Me.Panel1.Controls.Add(Me.btnAddRemark)
        Me.Panel1.Location = New System.Drawing.Point(16, 240)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(956, 123)
        Me.Panel1.TabIndex = 10
        '
        'txtNewRemark
        '
        Me.txtNewRemark.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNewRemark.Location = New System.Drawing.Point(13, 39)
        Me.txtNewRemark.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNewRemark.Name = "txtNewRemark"
        Me.txtNewRemark.Size = New System.Drawing.Size(924, 27)
        Me.txtNewRemark.TabIndex = 7
        '
        'btnAddRemark
        '
        Me.btnAddRemark.BackColor = System.Drawing.Color.Gainsboro
        Me.btnAddRemark.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddRemark.Location = New System.Drawing.Point(13, 74)
        Me.btnAddRemark.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAddRemark.Name = "btnAddRemark"
        Me.btnAddRemark.Size = New System.Drawing.Size(208, 39)
        Me.btnAddRemark.TabIndex = 6
        Me.btnAddRemark.Text = "Add Remark"
        Me.btnAddRemark.UseVisualStyleBackColor = False
        '
        'btnDone
        '
        Me.btnDone.BackColor = System.Drawing.Color.Gainsboro
        Me.btnDone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDone.Location = New System.Drawing.Point(29, 384)
        Me.btnDone.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(208, 42)
        Me.btnDone.TabIndex = 9
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = False
        '
        'lstRemarks
        '
        Me.lstRemarks.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRemarks.FormattingEnabled = True
        Me.lstRemarks.ItemHeight = 20
        Me.lstRemarks.Location = New System.Drawing.Point(16, 20)
        Me.lstRemarks.Margin = New System.Windows.Forms.Padding(4)
        Me.lstRemarks.Name = "lstRemarks"
        Me.lstRemarks.Size = New System.Drawing.Size(955, 144)
        Me.lstRemarks.TabIndex = 11
        '
        'frmEditRemarks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(988, 439)
        Me.Controls.Add(Me.btnRemoveRemark)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.lstRemarks)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEditRemarks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Remarks"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblWG As Label
    Friend WithEvents btnRemoveRemark As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents txtNewRemark As TextBox
    Friend WithEvents btnAddRemark As Button
    Friend WithEvents btnDone As Button
    Friend WithEvents lstRemarks As ListBox
End Class
