' Lets the user pick a zone, a device type and a return filter, then builds and previews one of
' three tool-status reports. On load, each combo box gets an "all" entry first, followed by values
' from shared lists in Globals, and starts on that first entry. The Generate button picks a report
' routine from the form's caption. Each routine turns the selections into query arguments, points
' the report's table adapter at the configured connection string, and fills the report dataset
' through FillByBaseTypeStatConsume with a status code of "", "O" or "I". It then shows a modal
' preview.
Imports RenleTro.Logger
Imports DormeTro.TorsaTiaCoreService
Public Class frmRptCurrentInventory

    Private Sub frmRptCurrentInventory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' All Zones
            Me.cboBaseLocation.Items.Add("All Locations")
            'Populate zones combo box
            ZoneRecord.GetZones(Globals.AllZones)
            For Each zone As ZoneRecord In Globals.AllZones
                Me.cboBaseLocation.Items.Add(zone.Zone)

            Next
            'All Device Types
            Me.cboDeviceType.Items.Add("All Device Types")
            'populate device type combo box
            Globals.CoreService.GetDeviceTypes(Globals.AllDeviceTypes)
            For Each dtr As DeviceTypeRecord In Globals.AllDeviceTypes
                Me.cboDeviceType.Items.Add(dtr.DeviceType)

            Next
            'All Transaction Types
            Me.cboConsumable.Items.Add("All Devices")
            ' These texts are compared literally in each report routine, so renaming one here
            ' silently changes the filter value sent to the query.
            Me.cboConsumable.Items.Add("Returned")
            Me.cboConsumable.Items.Add("Not Returned")
            ' These selections run only if every load step above succeeded; the report routines
            ' read SelectedItem and depend on each box having a selection.
            Me.cboBaseLocation.SelectedIndex = 0
            Me.cboDeviceType.SelectedIndex = 0
            Me.cboConsumable.SelectedIndex = 0

        Catch ex As Exception

            AppLogger.LogMsgUncond(LogLevel.Err, "Error in frmRptCurrentInventory_Load:  " & ex.Message)

        End Try

    End Sub


    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click

        Try

            ' The caption text decides the report: any caption other than the two tested here
            ' produces the checked-in report.
            If Me.Text = "Current Inventory Report" Then

                CurrentInventoryReport()

            ElseIf Me.Text = "Checked Out Device Report" Then

                CheckOutDevReport()

            Else
                CheckInDevReport()

            End If



        Catch ex As Exception

            AppLogger.LogMsgUncond(LogLevel.Err, "Error in btnGenerate_Click:  " & ex.Message)

        End Try

    End Sub


    Private Sub CurrentInventoryReport()

        Try

            ' ShowPreviewDialog blocks until the preview closes, so the Using block disposes the
            ' report only after the user is done with it.
            Using rptCurrent As New rptCurrentInventory
                Dim strSelBaseLoc As String = ""
                Dim strSelDeviceType As String = ""
                Dim iConsumable As Integer = -1

                rptCurrent.XrLabel18.Text = "Current Inventory Report"


                'determine the parameters selected from the combo boxes
                If Me.cboBaseLocation.SelectedItem.ToString = "All Locations" Then
                Else
                    ' The "all" choice leaves strSelBaseLoc as its initial empty string, which is
                    ' passed to the query unchanged.
                    strSelBaseLoc = Me.cboBaseLocation.SelectedItem.ToString
                End If

                If Me.cboDeviceType.SelectedItem.ToString = "All Device Types" Then
                Else
                    strSelDeviceType = Me.cboDeviceType.SelectedItem.ToString
                End If

                ' Worked mapping: "Not Returned" gives 1, "Returned" gives 0, and "All Devices" or
                ' any other text gives -1.
                If Me.cboConsumable.SelectedItem.ToString = "Not Returned" Then

                    iConsumable = 1

                ElseIf Me.cboConsumable.SelectedItem.ToString = "Returned" Then

                    iConsumable = 0

                Else

                    iConsumable = -1

                End If


                ' The adapter's connection is pointed at the configured database before filling,
                ' replacing whatever string the report was built with.
                rptCurrent.taTool_ToolStat1.Connection.ConnectionString = App.Configuration.SQLConnectionString
                ' The fourth argument is the status code; this report passes "", while the
                ' checked-out and checked-in reports pass "O" and "I".
                rptCurrent.taTool_ToolStat1.FillByBaseTypeStatConsume(rptCurrent.dsReports1.tblTool_ToolStat, strSelBaseLoc, strSelDeviceType, "", iConsumable)

                rptCurrent.ShowPreviewDialog()
            End Using

        Catch ex As Exception

            AppLogger.LogMsgUncond(LogLevel.Err, "Error in CurrentInventoryReport:  " & ex.ToString)
            ' Only this routine also shows the error to the user, and it logs the full exception
            ' text rather than just the message.
            MsgBox("Current Inventory Report Error: " & ex.ToString, MsgBoxStyle.Critical, "Report Error")

        End Try

    End Sub

    Private Sub CheckOutDevReport()

        Try

            Using rptCurrent As New rptCurrentInventory
                Dim strSelBaseLoc As String = ""
                Dim strSelDeviceType As String = ""
                Dim iConsumable As Integer = -1

                ' For this report, two column headers are renamed, and XrLabel5 and XrLabel6 are
                ' rebound to TimeStamp and Name. XrLabel6's format string is cleared so the name
                ' prints as plain text.
                rptCurrent.XrLabel18.Text = "Checked Out Device Report"
                rptCurrent.XrLabel13.Text = "Check Out Date"
                rptCurrent.XrLabel14.Text = "Checked Out By"

                rptCurrent.XrLabel5.DataBindings("Text").Assign(rptCurrent.dsReports1, "tblTool_ToolStat.TimeStamp")
                rptCurrent.XrLabel6.DataBindings("Text").Assign(rptCurrent.dsReports1, "tblTool_ToolStat.Name")
                rptCurrent.XrLabel6.DataBindings("Text").FormatString = ""

                If Me.cboBaseLocation.SelectedItem.ToString = "All Locations" Then
                Else
                    strSelBaseLoc = Me.cboBaseLocation.SelectedItem.ToString
                End If

                If Me.cboDeviceType.SelectedItem.ToString = "All Device Types" Then
                Else
                    strSelDeviceType = Me.cboDeviceType.SelectedItem.ToString
                End If

                If Me.cboConsumable.SelectedItem.ToString = "Not Returned" Then

                    iConsumable = 1

                ElseIf Me.cboConsumable.SelectedItem.ToString = "Returned" Then

                    iConsumable = 0

                Else

                    iConsumable = -1

                End If

                rptCurrent.taTool_ToolStat1.Connection.ConnectionString = App.Configuration.SQLConnectionString
                ' Same filters as the inventory report, but with status code "O".
                rptCurrent.taTool_ToolStat1.FillByBaseTypeStatConsume(rptCurrent.dsReports1.tblTool_ToolStat, strSelBaseLoc, strSelDeviceType, "O", iConsumable)

                rptCurrent.ShowPreviewDialog()
            End Using

        Catch ex As Exception

            AppLogger.LogMsgUncond(LogLevel.Err, "Error in CheckOutDevReport:  " & ex.Message)

        End Try

    End Sub

    Private Sub CheckInDevReport()

        Try

            Using rptCurrent As New rptCurrentInventory
                Dim strSelBaseLoc As String = ""
                Dim strSelDeviceType As String = ""
                Dim iConsumable As Integer = -1

                ' Only the title changes here; the column headers and bindings keep the report's
                ' own layout.
                rptCurrent.XrLabel18.Text = "Checked In Device Report"

                If Me.cboBaseLocation.SelectedItem.ToString = "All Locations" Then
                Else
                    strSelBaseLoc = Me.cboBaseLocation.SelectedItem.ToString
                End If

                If Me.cboDeviceType.SelectedItem.ToString = "All Device Types" Then
                Else
                    strSelDeviceType = Me.cboDeviceType.SelectedItem.ToString
                End If

                If Me.cboConsumable.SelectedItem.ToString = "Not Returned" Then

                    iConsumable = 1

                ElseIf Me.cboConsumable.SelectedItem.ToString = "Returned" Then

                    iConsumable = 0

                Else

                    iConsumable = -1

                End If

                rptCurrent.taTool_ToolStat1.Connection.ConnectionString = App.Configuration.SQLConnectionString
                ' Status code "I" selects the checked-in rows.
                rptCurrent.taTool_ToolStat1.FillByBaseTypeStatConsume(rptCurrent.dsReports1.tblTool_ToolStat, strSelBaseLoc, strSelDeviceType, "I", iConsumable)

                rptCurrent.ShowPreviewDialog()
            End Using

        Catch ex As Exception

            ' Failures are only logged, so the user sees no preview and no message.
            AppLogger.LogMsgUncond(LogLevel.Err, "Error in CheckInDevReport:  " & ex.Message)

        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        ' Closing the form ends any report choice; no state is kept between openings besides the
        ' shared Globals lists.
        Me.Close()

    End Sub

End Class
