Imports RenleTro.Logger
Imports DormeTro.TorsaTiaCoreService

''' <summary>
''' Report form that previews device activity history for one employee or for all employees within a
''' date range.
''' </summary>
Public Class frmRptActivityByEmployee

    ' The employees in list order; entry 0 of cboEmployee is "All Employees".
    Private Employees As New List(Of EmployeeRecord)

#Region "FORM"

    ''' <summary>
    ''' Any exception is only logged, and the steps after it are skipped, so a failure while reading
    ''' employees leaves the dates and the default selection unset.
    ''' </summary>
    Private Sub frmRptActivityByEmployee_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            cboEmployee.Items.Add("All Employees")
            ' When this returns False, the list holds only the All Employees entry, so the report
            ' can run only without an employee filter.
            If EmployeeRecord.GetEmployeeInfo(Employees) Then
                For Each emp In Employees
                    cboEmployee.Items.Add(emp.FullName & " (" & emp.EmployeeId & ")")
                Next
            End If

            dtpStartDate.Value = Now.AddDays(-7)
            dtpEndDate.Value = Now

            cboEmployee.SelectedIndex = 0

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in frmRptActivityByEmployee_Load:  " + ex.Message)
        End Try
    End Sub

#End Region

#Region "FIELD COMMANDS"

    Private Sub btnCreateReport_Click(sender As Object, e As EventArgs) Handles btnCreateReport.Click
        Try
            Using aReport As New rptDeviceActivityHistory
                ' One day is added so the chosen end date is included in full.
                Dim endDate As Date = dtpEndDate.Value.AddDays(1)
                ' "-1" is the query's value for all employees.
                Dim strEmployeeID As String = "-1"

                aReport.XrLabel1.Text = "Activity By Employee"
                aReport.taActivityHistory.Connection.ConnectionString = App.Configuration.SQLConnectionString

                ' Combo entry i maps to Employees(i - 1) because of the extra entry at index 0, so
                ' choosing entry 3 sends the id of Employees(2).
                If cboEmployee.SelectedIndex > 0 Then
                    strEmployeeID = Employees(cboEmployee.SelectedIndex - 1).EmployeeId
                End If

                ' Converting through ToShortDateString drops the time of day, so a start at 14:30
                ' becomes midnight, and an end of 16:00 on the chosen day becomes midnight of the
                ' next day.
                aReport.taActivityHistory.FillByEmployeeIDOut(aReport.TelvaNorDataSet1.tblActivityHistory, CDate(dtpStartDate.Value.ToShortDateString), CDate(endDate.ToShortDateString), strEmployeeID)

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
