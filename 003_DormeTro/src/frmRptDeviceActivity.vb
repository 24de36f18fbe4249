' Collects the filters for a device activity report and shows it. On load, the zone and device
' type lists each get a fixed first entry at index 0, followed by the loaded values, and the dates
' default to the last seven days. Creating the report turns those choices into arguments for one
' of two fill queries. It previews the result only when rows come back.
Imports DevExpress.XtraReports.UI
Imports RenleTro.Logger
Imports DormeTro.TorsaTiaCoreService

Public Class frmRptDeviceActivity

#Region "FORM"

    Private Sub frmRptDeviceActivity_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Index 0 is reserved for this entry; btnCreateReport_Click relies on that position to
            ' send an empty zone string instead of this label.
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

            ' Selecting index 0 makes both lists start on their "All" entries.
            cboBaseLocation.SelectedIndex = 0
            cboDeviceType.SelectedIndex = 0

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in frmRptDeviceActivity_Load:  " + ex.Message)
        End Try
    End Sub

#End Region

#Region "FIELD COMMANDS"

    Private Sub btnCreateReport_Click(sender As Object, e As EventArgs) Handles btnCreateReport.Click
        Try
            Using aReport As New rptDeviceActivityHistory
                ' ToShortDateString and CDate below strip the time, so a chosen end of 5 March
                ' 14:30 becomes 6 March 00:00, just past the whole end day; the start likewise
                ' drops to midnight.
                Dim endDate As Date = dtpEndDate.Value.AddDays(1)
                Dim strZone As String = ""
                Dim strDeviceType As String = ""
                Dim strDeviceIsException As String = ""

                ' The adapter has to point at the configured connection before either fill query
                ' runs.
                aReport.taActivityHistory.Connection.ConnectionString = App.Configuration.SQLConnectionString

                ' An index of 0 leaves strZone empty, and the same holds for the device type
                ' below.
                If cboBaseLocation.SelectedIndex <> 0 Then
                    strZone = cboBaseLocation.SelectedItem.ToString
                End If

                If cboDeviceType.SelectedIndex <> 0 Then
                    strDeviceType = cboDeviceType.SelectedItem.ToString
                End If

                'Only return exception activity when the exception report is checked
                If chkExceptionActivity.Checked = True Then
                    strDeviceIsException = "E"
                    aReport.taActivityHistory.FillByExceptionHistory(aReport.TelvaNorDataSet1.tblActivityHistory, CDate(dtpStartDate.Value.ToShortDateString), CDate(endDate.ToShortDateString), strZone, strDeviceType, strDeviceIsException)
                Else
                    aReport.taActivityHistory.FillByActivityHistory(aReport.TelvaNorDataSet1.tblActivityHistory, CDate(dtpStartDate.Value.ToShortDateString), CDate(endDate.ToShortDateString), strZone, strDeviceType, strDeviceIsException)
                End If

                ' The Using block disposes the report once the modal preview closes, or straight
                ' away when nothing was filled.
                If aReport.TelvaNorDataSet1.tblActivityHistory.Rows.Count > 0 Then
                    aReport.ShowPreviewDialog()
                Else
                    MsgBox("There is no data to report.", , "Reports")
                End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in btnCreateReport_Click:  " + ex.Message)
        End Try
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

#End Region

End Class
