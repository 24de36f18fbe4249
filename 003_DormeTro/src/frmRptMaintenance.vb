' Lets the user filter a maintenance-due report by zone, device type, tool status and date range,
' then previews it. Load fills the two lookup comboboxes with an "All" entry at index 0, ahead of
' the fetched values, and defaults the range to today through 30 days ahead. Create Report turns
' each index-0 choice into an empty filter and fills the report's table through its adapter. It
' previews the report only when rows came back.
Imports DormeTro.TorsaTiaCoreService

Public Class frmRptMaintenance
    Private Sub frmRptMaintenance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Setup the zones combobox
            cboBaseLocation.Items.Add("All Locations")
            ZoneRecord.GetZones(AllZones)
            For Each Z As ZoneRecord In AllZones
                cboBaseLocation.Items.Add(Z.Zone)
            Next

            'Setup the device type combobox
            cboDeviceType.Items.Add("All Device Types")
            CoreService.GetDeviceTypes(AllDeviceTypes)
            For Each dt As DeviceTypeRecord In AllDeviceTypes
                cboDeviceType.Items.Add(dt.DeviceType)
            Next

            'Setup the date boxes
            dtpStartDate.Value = Now
            dtpEndDate.Value = Now.AddDays(30)

            ' Index 0 is the "All" entry added first, so both filters start unrestricted.
            ' cboToolStatus gets no items here, so if its list were empty this assignment would
            ' throw and end in the Catch below.
            cboBaseLocation.SelectedIndex = 0
            cboDeviceType.SelectedIndex = 0
            cboToolStatus.SelectedIndex = 0
        Catch ex As Exception
            ' Failures are only logged, and the form still opens with whatever items were added
            ' before the error.
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Minimal, "Error in frmRptMaintenance_Load:  " & ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub btnCreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateReport.Click
        Try
            'Call the pre-defined maintenance report with the values selected by the user.
            Using myReport As New rptMaintenance

                'Set the report date.
                Dim dtpReportDate As Date
                dtpReportDate = CDate(dtpEndDate.Value).Date
                ' The time is stripped first, so the bound lands on midnight whatever time the
                ' picker holds. For example, an end value of 15:40 on some day becomes 00:00 of
                ' the next day.
                dtpReportDate = dtpReportDate.AddDays(1)

                Dim Zone As String = ""
                Dim DeviceType As String = ""
                Dim Checked As String = ""

                ' This must be set before FillByMaintDueDate below, which queries through this
                ' connection.
                myReport.TaTool_ToolStat1.Connection.ConnectionString = App.Configuration.SQLConnectionString

                If Me.cboBaseLocation.SelectedIndex <> 0 Then
                    Zone = Me.cboBaseLocation.SelectedItem.ToString
                End If

                If Me.cboDeviceType.SelectedIndex <> 0 Then
                    DeviceType = Me.cboDeviceType.SelectedItem.ToString
                End If

                If Me.cboToolStatus.SelectedIndex <> 0 Then
                    ' Only these two exact texts map to the codes "I" and "O". Any other non-first
                    ' item leaves Checked empty, which filters the same as "All".
                    If Me.cboToolStatus.SelectedItem.ToString = "Checked In" Then
                        Checked = "I"
                    ElseIf Me.cboToolStatus.SelectedItem.ToString = "Checked Out" Then
                        Checked = "O"
                    Else
                        Checked = ""
                    End If
                End If

                ' An empty Zone, DeviceType or Checked is passed for each "All" choice. The range
                ' runs from midnight of the start day to midnight after the end day.
                myReport.TaTool_ToolStat1.FillByMaintDueDate(myReport.DsReports1.tblTool_ToolStat, Zone, DeviceType, Checked, Me.dtpStartDate.Value.Date, dtpReportDate)

                ' Checking the row count keeps an empty preview from opening.
                If myReport.DsReports1.tblTool_ToolStat.Rows.Count > 0 Then
                    'Show the report
                    myReport.ShowPreviewDialog()
                Else
                    MsgBox("There is no data to report.", MsgBoxStyle.OkOnly + MsgBoxStyle.ApplicationModal, "Reports")
                End If
            End Using

        Catch ex As Exception
            ' Unlike Load, this handler shows errors to the user as well as logging them.
            MsgBox(ex.Message)
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Minimal, "Error in btnCreateReport_Click:  " & ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
End Class
