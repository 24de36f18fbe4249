' Dialog for choosing the working zone. It fills its list from the shared zone cache and writes
' the chosen zone to the global CurrentZone. OK and double-click share one path, which accepts
' exactly one selection and closes. Cancel closes the form and leaves CurrentZone unchanged.
Imports RenleTro.Logger

Public Class frmZoneSelect

    Private Sub frmZoneSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            For Each z As TorsaTiaCoreService.ZoneRecord In AllZones
                ' Inactive zones are left out, so they cannot be chosen here.
                If z.Active Then lstZones.Items.Add(z.Zone)
            Next

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, "Error in frmZoneSelect_Load:  " & ex.Message)
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim ItemCount As Integer = lstZones.SelectedItems.Count
            Select Case ItemCount
                Case 0
                    MsgBox("Nothing selected")
                    Exit Sub
                ' CurrentZone changes only on this branch. Empty or multiple selections keep the
                ' dialog open.
                Case 1
                    CurrentZone = lstZones.SelectedItems(0).ToString
                    Me.Close()
                Case Is > 1
                    MsgBox("Please select only one zone")
                    ' The selection is cleared so the user starts again from nothing instead of
                    ' trimming a multi-select.
                    lstZones.SelectedItems.Clear()
                    Exit Sub

            End Select
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, "Error in btnOK_Click:  " & ex.Message)
        End Try


    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub lstZones_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstZones.DoubleClick
        ' Nothing is passed for both arguments because btnOK_Click never uses its sender or event
        ' args.
        btnOK_Click(Nothing, Nothing)
    End Sub
End Class
