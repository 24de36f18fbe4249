Imports RenleTro.Logger
''' <summary>
''' Acts as a report menu: each button handler builds one report window, shows it modally, and
''' disposes it when the user closes it, so only one report is open from here at a time. The
''' form-based reports are first given this menu's Left and Top, and one design-surface report is
''' instead filled from the database and shown in a preview dialog. Every handler wraps its work in
''' Try so that a failure is written to the application log with the handler's name, and most also
''' show the message to the user. The same inventory report form serves three buttons, which differ
''' only in the window title they assign.
''' </summary>
Public Class frmDXReports

    Private Sub frmDXReports_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub btnCheckedInDevices_Click(sender As Object, e As EventArgs) Handles btnCheckedInDevices.Click
        Try
            ' show report                
            Dim rpt As New frmRptCurrentInventory
            ' Copies this menu's screen coordinates so the report is given the same top-left
            ' corner before it is shown.
            rpt.Left = Me.Left
            rpt.Top = Me.Top
            ' This title, and the one set by the checked-out button, is the only difference from
            ' the plain current-inventory button's call.
            rpt.Text = "Check In Devices"
            ' ShowDialog blocks until the report closes, and a modal form is not disposed on
            ' close, so Using releases it afterwards.
            Using rpt
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            ' The user sees only the exception message, while the log line carries the handler
            ' name as a prefix so the source can be traced.
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnCheckedInDevices_Click:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnActivityHistory_Click(sender As Object, e As EventArgs) Handles btnActivityHistory.Click

        Try
            ' show report                
            Dim rpt As New frmRptDeviceActivity
            rpt.Left = Me.Left
            rpt.Top = Me.Top
            Using rpt
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnActivityHistory_Click:  " & ex.Message)
        End Try

    End Sub


    Private Sub btnActivityByEmployee_Click(sender As Object, e As EventArgs) Handles btnActivityByEmployee.Click

        Try
            ' show report                
            Dim rpt As New frmRptActivityByEmployee
            rpt.Left = Me.Left
            rpt.Top = Me.Top
            Using rpt
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnActivityByEmployee_Click:  " & ex.Message)
        End Try
    End Sub


    Private Sub btnCheckedOutDevices_Click(sender As Object, e As EventArgs) Handles btnCheckedOutDevices.Click

        Try
            ' show report                
            Dim rpt As New frmRptCurrentInventory
            rpt.Left = Me.Left
            rpt.Top = Me.Top
            ' Same form class as the checked-in and current-inventory buttons, distinguished only
            ' by this caption.
            rpt.Text = "Checked Out Device Report"
            Using rpt
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnCheckedOutDevices_Click:  " & ex.Message)
        End Try
    End Sub


    Private Sub btnDeviceUsageSummary_Click(sender As Object, e As EventArgs) Handles btnDeviceUsageSummary.Click
        Try
            ' show report               
            Using rpt As New rptDevUsageSummry()
                ' The connection string must be set before the fill below, otherwise the adapter
                ' would query with whatever connection it was built with rather than the
                ' configured one.
                rpt.taDeviceUsageSummry1.Connection.ConnectionString = App.Configuration.SQLConnectionString
                ' Loads the summary table inside the report's own dataset, passing two empty
                ' strings as the query's arguments, so the data is ready before preview.
                rpt.taDeviceUsageSummry1.FillByDevUsageSummry(rpt.dsReports1.tblDeviceUsageSummry, "", "")
                ' Opens the preview modally; leaving the Using block then disposes the report and
                ' its adapter.
                rpt.ShowPreviewDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnDeviceUsageSummary_Click:  " & ex.Message)
        End Try
    End Sub


    Private Sub btnInventories_Click(sender As Object, e As EventArgs) Handles btnInventories.Click
        Try
            ' show report                
            Using rpt As New frmRptInventories
                rpt.Left = Me.Left
                rpt.Top = Me.Top
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnInventories_Click:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnCurrentInventory_Click_1(sender As Object, e As EventArgs) Handles btnCurrentInventory.Click
        Try
            ' show report                
            Dim rpt As New frmRptCurrentInventory
            rpt.Left = Me.Left
            rpt.Top = Me.Top
            Using rpt
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnCurrentInventory_Click_1:  " & ex.Message)
        End Try
    End Sub


    Private Sub btnActionLog_Click(sender As Object, e As EventArgs) Handles btnActionLog.Click


    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        ' Closing this menu does not affect reports, since each one is modal and already closed
        ' before control returns here.
        Me.Close()
    End Sub
    Private Sub btnAllAssets_MouseUp(sender As Object, e As MouseEventArgs) Handles btnCheckedInDevices.MouseUp
        ' Only the right button opens the context menu; e.Location is relative to the clicked
        ' button, so the menu appears at the cursor over that control.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Me.cmsRightClick.Show(CType(sender, Control), e.Location)
        End If
    End Sub

    Private Sub btnMaintenance_Click(sender As Object, e As EventArgs) Handles btnMaintenance.Click


        Try
            ' show report                
            Using rpt As New frmRptMaintenance
                rpt.Left = Me.Left
                rpt.Top = Me.Top
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            ' This handler only logs the failure; no message box is shown to the user.
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnMaintenance_Click:  " & ex.Message)
        End Try

    End Sub

    Private Sub btnRprMaintActvty_Click(sender As Object, e As EventArgs) Handles btnRprMaintActvty.Click


        Try
            ' show report                
            Using rpt As New frmRptRprMaintActivity
                rpt.Left = Me.Left
                rpt.Top = Me.Top
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnRprMaintActvty_Click:  " & ex.Message)
        End Try

    End Sub

    Private Sub btnAlrmReport_Click(sender As Object, e As EventArgs) Handles btnAlrmReport.Click

        Try
            ' show report                
            Dim rpt As New frmRptAlarmDevActivity
            rpt.Left = Me.Left
            rpt.Top = Me.Top
            Using rpt
                rpt.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.LOG_ERROR, "Error in btnAlrmReport_Click:  " & ex.Message)
        End Try
    End Sub
End Class
