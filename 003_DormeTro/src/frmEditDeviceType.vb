' Windows form for maintaining the list of asset types, each with a name and an active flag. The
' AllDeviceTypes collection is refilled through CoreService.GetDeviceTypes on load and after every
' add, save or remove, and LoadDevices then rebuilds the list box from it. Picking a list entry
' copies the matching record into the text box and checkbox and holds it as DeviceTypeToEdit,
' which saving depends on. Errors are logged at Critical level, with some also shown in a message
' box.
Imports RenleTro.Logger

Public Class frmEditDeviceType
    ''' <summary>
    ''' Set only when a list entry is selected and cleared after a removal; while it is Nothing,
    ''' Save refuses to run.
    ''' </summary>
    Private DeviceTypeToEdit As TorsaTiaCoreService.DeviceTypeRecord

    Private Sub frmEditDeviceType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            CoreService.GetDeviceTypes(AllDeviceTypes)
            LoadDevices()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in frmEditDeviceType_Load:  " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only the names go into the list, so items are plain strings and the other handlers find
    ''' records by matching those strings against AllDeviceTypes.
    ''' </summary>
    Private Sub LoadDevices()
        Try
            lstITDeviceType.Items.Clear()
            For Each rec As TorsaTiaCoreService.DeviceTypeRecord In AllDeviceTypes
                lstITDeviceType.Items.Add(rec.DeviceType)
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in LoadDevices:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnSaveDeviceType_Click(sender As Object, e As EventArgs) Handles btnSaveDeviceType.Click
        Try
            ' Nothing until an entry has been selected, or again after the selected type was
            ' removed.
            If Me.DeviceTypeToEdit Is Nothing Then
                MsgBox("Record Not Saved", vbCritical, Me.Text & " - Error")
                Return
            End If

            If Trim(Me.txtDeviceType.Text) = "" Then
                MsgBox("The Asset Type can not be blank.", vbInformation, Me.Text & " - Error")
                Me.txtDeviceType.Focus()
                Return
            End If

            ' The old values are kept so the in-memory record can be put back if the update fails.
            ' The old name is also passed to UpdateDeviceType together with the edited record.
            Dim oldName = Me.DeviceTypeToEdit.DeviceType
            Dim oldActive = Me.DeviceTypeToEdit.Active
            Me.DeviceTypeToEdit.DeviceType = Trim(Me.txtDeviceType.Text)
            Me.DeviceTypeToEdit.Active = Me.chkActive.Checked
            If TorsaTiaCoreService.DeviceTypeRecord.UpdateDeviceType(oldName, Me.DeviceTypeToEdit) = False Then
                Me.DeviceTypeToEdit.DeviceType = oldName
                Me.DeviceTypeToEdit.Active = oldActive
                MsgBox("Error Saving Asset Type", vbCritical, Me.Text & " - Error")
                Return
            End If

            ' If the refresh fails, the list box is left showing the previous contents.
            If CoreService.GetDeviceTypes(AllDeviceTypes) = False Then
                Return
            End If

            LoadDevices()

        Catch ex As Exception
            MsgBox("Error Saving Asset Type", vbCritical, Me.Text & " - Error")
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in btnSaveDeviceType_Click:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Try
            ' InputBox returns an empty string when cancelled, so cancelling is handled by the
            ' blank check below.
            Dim whatsUp = InputBox("Enter the New Asset Type", "Add Asset Type", "", Me.btnAdd.Left, Me.btnAdd.Top).Trim
            If whatsUp = "" Then
                MsgBox("The Asset Type can not be blank.", vbInformation, Me.Text & " - Error")
                Return
            End If

            ' The match ignores case and surrounding spaces, so "laptop " is rejected when
            ' "Laptop" exists.
            For Each rec In AllDeviceTypes
                If rec.DeviceType.Trim.ToUpper = whatsUp.Trim.ToUpper Then
                    MsgBox("This Asset Type Already Exists.", vbCritical, Me.Text & " - Error")
                    Return
                End If
            Next

            ' New types are always created active.
            If TorsaTiaCoreService.DeviceTypeRecord.InsertDeviceType(New TorsaTiaCoreService.DeviceTypeRecord(whatsUp, True)) = False Then
                Return
            End If

            If CoreService.GetDeviceTypes(AllDeviceTypes) = False Then
                Return
            End If

            LoadDevices()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in btnAdd_Click:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub

    Private Sub llRemoveDeviceType_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRemoveDeviceType.LinkClicked
        Try
            ' The removal uses the selected list text as the name and asks for no confirmation.
            TorsaTiaCoreService.DeviceTypeRecord.DeleteDeviceType(CStr(Me.lstITDeviceType.SelectedItem))
            ' Clearing this stops Save from updating the record that was just removed.
            Me.DeviceTypeToEdit = Nothing

            If CoreService.GetDeviceTypes(AllDeviceTypes) = False Then
                Return
            End If

            LoadDevices()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in llRemoveDeviceType_LinkClicked:  " & ex.Message)
        End Try
    End Sub

    Private Sub lstITDeviceType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstITDeviceType.SelectedIndexChanged
        Dim SelectedDeviceType As String
        Try
            SelectedDeviceType = CStr(Me.lstITDeviceType.SelectedItem)
            ' SelectedItem is Nothing when nothing is selected, as can happen while LoadDevices
            ' clears the list.
            If SelectedDeviceType Is Nothing Then
                Return
            End If

            If SelectedDeviceType.Trim = "" Then
                Return
            End If

            ' The loop does not stop at the first match, so if several records match, the last one
            ' fills the fields.
            For Each rec In AllDeviceTypes
                If rec.DeviceType.Trim.ToUpper = SelectedDeviceType.Trim.ToUpper Then
                    Me.txtDeviceType.Text = rec.DeviceType
                    Me.chkActive.Checked = rec.Active
                    Me.DeviceTypeToEdit = rec
                End If
            Next

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Critical, "Error in lstITDeviceType_SelectedIndexChanged:  " & ex.Message)
        End Try
    End Sub

End Class
