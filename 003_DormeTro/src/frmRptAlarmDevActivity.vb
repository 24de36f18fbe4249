Imports RenleTro.Logger
Imports DormeTro.TorsaTiaCoreService

Public Class frmRptAlarmDevActivity

#Region "FORM"

    ''' <summary>
    ''' Both filter lists are built from AllZones and AllDeviceTypes in their existing order. An
    ''' exception is only logged and skips the remaining setup, so the dates and default selections
    ''' may stay unset.
    ''' </summary>
    Private Sub frmRptAlarmDevActivity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Index 0 of each list is its "All" entry, which btnCreateReport_Click sends as no filter.
            cboBaseLocation.Items.Add("All Locations")
            TorsaTiaCoreService.ZoneRecord.GetZones(AllZones)

            For Each z In AllZones
                cboBaseLocation.Items.Add(z.Zone)
            Next

            cboDeviceType.Items.Add("All Device Types")
            CoreService.GetDeviceTypes(AllDeviceTypes)
            For Each dt In AllDeviceTypes
                cboDeviceType.Items.Add(dt.DeviceType)
            Next

            dtpStartDate.Value = Now.AddDays(-7)
            dtpEndDate.Value = Now

            ' Starting at index 0 leaves both filters off, so the first report covers every
            ' location and device type over the last seven days.
            cboBaseLocation.SelectedIndex = 0
            cboDeviceType.SelectedIndex = 0

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in frmRptAlarmDevActivity_Load:  " + ex.Message)
        End Try
    End Sub

#End Region

#Region "FIELD COMMANDS"

    Private Sub btnCreateReport_Click(sender As Object, e As EventArgs) Handles btnCreateReport.Click
        Try
            ' The report object is disposed when the block ends, after the preview closes or the
            ' no-data message is shown.
            Using aReport As New rptDeviceActivityHistory
                ' One day is added so the chosen end date is included in full.
                Dim endDate As Date = dtpEndDate.Value.AddDays(1)
                ' Both stay empty unless the user picks a specific entry.
                Dim strZone As String = ""
                Dim strDeviceType As String = ""

                aReport.XrLabel1.Text = "Alarm Report"
                aReport.taActivityHistory.Connection.ConnectionString = App.Configuration.SQLConnectionString

                ' The filter is the displayed item text itself, not a separate key, so the zone
                ' name as listed is what the query receives.
                If cboBaseLocation.SelectedIndex <> 0 Then
                    strZone = cboBaseLocation.SelectedItem.ToString
                End If

                If cboDeviceType.SelectedIndex <> 0 Then
                    strDeviceType = cboDeviceType.SelectedItem.ToString
                End If

                ' Alarms are the policy exceptions ("E"), newest first for each station.
                aReport.taActivityHistory.FillByAlarmError(aReport.TelvaNorDataSet1.tblActivityHistory, CDate(dtpStartDate.Value.ToShortDateString), CDate(endDate.ToShortDateString), strZone, strDeviceType, "E")

                ' An empty result shows a message rather than an empty preview.
                If aReport.TelvaNorDataSet1.tblActivityHistory.Rows.Count > 0 Then
                    aReport.ShowPreviewDialog()
                Else
                    MsgBox("There is no data to report.", , "Reports")
                End If
            End Using

        Catch ex As Exception
            ' Errors, including a failed query, are shown to the user and logged, and the report
            ' has already been disposed by the time this runs.
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in btnCreateReport_Click:  " + ex.Message)
        End Try
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

End Class
