''' <summary>
''' Builds a repair and maintenance activity report filtered by date range, base location and device
''' type. Load fills both combos from the global zone and device type lists, with an "All" entry at
''' index 0, and defaults the range to the last seven days. Create Report turns index 0 into an
''' empty filter string and otherwise passes the selected text. The end date is moved one day later
''' and both dates are cut to midnight, so an end time of 14:30 becomes midnight of the next day.
''' The preview opens only when rows return, and errors are logged.
''' </summary>
Public Class frmRptRprMaintActivity

    Private Sub frmRptRprMaintActivity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            cboBaseLocation.Items.Add("All Locations")
            TorsaTiaCoreService.ZoneRecord.GetZones(Globals.AllZones)

            For Each zone As TorsaTiaCoreService.ZoneRecord In Globals.AllZones
                cboBaseLocation.Items.Add(zone.Zone)
            Next

            cboDeviceType.Items.Add("All Device Types")
            Globals.CoreService.GetDeviceTypes(Globals.AllDeviceTypes)
            For Each devType As TorsaTiaCoreService.DeviceTypeRecord In Globals.AllDeviceTypes
                cboDeviceType.Items.Add(devType.DeviceType)
            Next


            'Setup Calendar
            dtpStartDate.Value = Now.AddDays(-7)
            dtpEndDate.Value = Now

            cboBaseLocation.SelectedIndex = 0
            cboDeviceType.SelectedIndex = 0
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Error, "Error in frmRptRprMaintActivity_Load:  " & ex.Message)
        End Try

    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnCreateReport_Click(sender As Object, e As EventArgs) Handles btnCreateReport.Click
        Try
            Using rpt As New rptRepairMaintenanceActivity

                Dim endDtPlus1 As Date = dtpEndDate.Value.AddDays(1)
                Dim zoneStr As String = ""
                Dim typeIDStr As String = ""

                rpt.TblActivityHistoryTableAdapter.Connection.ConnectionString = App.Configuration.SQLConnectionString

                If cboBaseLocation.SelectedIndex <> 0 Then zoneStr = cboBaseLocation.SelectedItem.ToString
                If cboDeviceType.SelectedIndex <> 0 Then typeIDStr = cboDeviceType.SelectedItem.ToString

                rpt.TblActivityHistoryTableAdapter.FillByRprMaintActvty(rpt.DsReports1.tblActivityHistory, CDate(dtpStartDate.Value.ToShortDateString), CDate(endDtPlus1.ToShortDateString), zoneStr, typeIDStr)

                If rpt.DsReports1.tblActivityHistory.Rows.Count > 0 Then
                    rpt.ShowPreviewDialog()
                Else
                    MsgBox("There is no data to report.", , "Reports")
                End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Error, "Error in btnCreateReport_Click:  " & ex.Message)
        End Try


    End Sub
End Class
