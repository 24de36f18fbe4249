' Lets the user pick one inventory from a list and preview an inventory-with-location report for
' it. Load fills the form's InventoryMaster1 table and binds it to the combo. Shown then selects
' its first row, and Create Report reads the selected InventoryID to fill and preview the report.
Imports RenleTro.Logger

Public Class frmRptInventories
    Private CoreService As New TorsaTiaCoreService
    Private InventoryMaster1 As New dsReports.InventoryMasterDataTable
    Private taInventoryMaster1 As New dsReportsTableAdapters.InventoryMasterTableAdapter

    Private Sub frmRptActivityByEmployee_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            cboInventories.Items.Clear()

            ' The connection string is set from configuration before FillAll, so the query runs
            ' against the configured database.
            taInventoryMaster1.Connection.ConnectionString = App.Configuration.SQLConnectionString
            taInventoryMaster1.FillAll(Me.InventoryMaster1)

            ' The combo is bound only when rows exist; with an empty table it stays unbound and
            ' Shown leaves the selection alone.
            If InventoryMaster1 IsNot Nothing AndAlso InventoryMaster1.Rows.Count > 0 Then
                cboInventories.DataSource = InventoryMaster1
                cboInventories.DisplayMember = "InventoryDate"
                cboInventories.ValueMember = "InventoryID"
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in frmRptActivityByEmployee_Load:  " & ex.Message)
            MessageBox.Show("Unable to load the inventory list: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCreateReport_Click(sender As Object, e As EventArgs) Handles btnCreateReport.Click
        Try
            ' Using disposes the report once the modal preview dialog closes.
            Using rpt As New rptInventory_With_Location

                rpt.TaInventory1.Connection.ConnectionString = App.Configuration.SQLConnectionString
                ' SelectedValue holds the InventoryID column because Load set ValueMember to it.
                Dim invId As String = CStr(cboInventories.SelectedValue)

                rpt.TaInventory1.FillByInventoryID(rpt.DsReports1.tblInventory, invId)

                rpt.ShowPreviewDialog()
            End Using
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in btnCreateReport_Click:  " & ex.Message)
            MessageBox.Show("Unable to create the report: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub frmRptInventories_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Pre-selecting the first inventory lets Create Report run without a manual choice; it is
        ' skipped when Load found no rows.
        If InventoryMaster1.Rows.Count > 0 Then
            cboInventories.SelectedIndex = 0
        End If
    End Sub
End Class
