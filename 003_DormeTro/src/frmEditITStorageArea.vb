' Windows form for listing, adding, renaming, activating or deactivating, and removing zone
' records held in the shared AllZones collection. Selecting a list entry copies the matching
' record into the text box and checkbox and remembers it as the edit target. Saving passes the old
' zone name and the changed record to ZoneRecord.UPdateZone. After each successful change,
' Globals.AllZones is reloaded through ZoneRecord.GetZones and the list is refilled from it.
Imports RenleTro.Logger
Imports DormeTro.TorsaTiaCoreService

Public Class frmEditITStorageArea
    ''' <summary>
    ''' Set only by selecting a list entry and cleared after a removal; saving is refused while it
    ''' is Nothing.
    ''' </summary>
    Private ZoneRecToEdit As ZoneRecord

    Private Sub frmEditITStorageArea_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadAreas()
    End Sub

    Private Sub btnSaveArea_Click(sender As Object, e As EventArgs) Handles btnSaveArea.Click
        'updates to the IT_StorageArea table. 
        Try
            If ZoneRecToEdit Is Nothing Then
                MsgBox("Record Not Saved", vbCritical, Text + " - Error")
                Exit Sub
            End If

            If txtNewArea.Text.Trim = "" Then
                MsgBox("The Zone can not be blank.", vbInformation, Me.Text & " - Error")
                txtNewArea.Focus()
                Exit Sub
            End If

            ' ZoneRecToEdit is the same object held in AllZones, so the old values are kept to
            ' undo the in-memory change if the update fails; oldzone also tells UPdateZone which
            ' stored row to change.
            Dim oldzone As String = ZoneRecToEdit.Zone
            Dim oldactive As Boolean = ZoneRecToEdit.Active
            ZoneRecToEdit.Zone = txtNewArea.Text.Trim
            ZoneRecToEdit.Active = chkActive.Checked
            Dim success As Boolean = ZoneRecord.UPdateZone(oldzone, ZoneRecToEdit)

            If Not success Then
                ZoneRecToEdit.Zone = oldzone
                ZoneRecToEdit.Active = oldactive
                MsgBox("Error Saving Zone", vbCritical, Text + " - Error")
                Exit Sub
            End If

            ' The list is refilled only if the reload succeeds, so a failed reload leaves the
            ' previous entries on screen.
            success = ZoneRecord.GetZones(Globals.AllZones)
            If success Then
                LoadAreas()
            End If
        Catch ex As Exception
            MsgBox("Error Saving Zone", vbCritical, Text + " - Error")
            AppLogger.LogMsgUncond(LogLevel.FORCE_LOG, "Error creating listviewitem:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim newarea As String = InputBox("Enter the New Zone", "Add Zone", "", btnAdd.Left, btnAdd.Top).Trim

        If newarea = "" Then
            MsgBox("The Zone can not be blank.", vbInformation, Text + " - Error")
            Exit Sub
        End If

        ' The duplicate check is case-insensitive and ignores outer spaces, so " dock a " matches
        ' "Dock A"; it checks only the in-memory collection.
        For Each z As ZoneRecord In AllZones
            If z.Zone.Trim.ToUpper = newarea.Trim.ToUpper Then
                MsgBox("This Zone Already Exists.", vbCritical, Text + " - Error")
                Exit Sub
            End If
        Next

        'write the record to the db
        Dim success As Boolean = ZoneRecord.InsertZone(New ZoneRecord(newarea, True))

        If success Then
            success = ZoneRecord.GetZones(Globals.AllZones)
            If success Then
                LoadAreas()
            End If
        End If

    End Sub

    Private Sub LoadAreas()
        Try
            lstITStorageArea.Items.Clear()
            For Each area As ZoneRecord In AllZones

                lstITStorageArea.Items.Add(area.Zone)

            Next

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click
        Me.Close()

    End Sub

    Private Sub llRemoveZone_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llRemoveZone.LinkClicked
        ' Removal uses the zone text shown in the list; the edit target is cleared so a later save
        ' cannot write back the removed record.
        ZoneRecord.DeleteZone(lstITStorageArea.SelectedItem)
        ZoneRecToEdit = Nothing

        Dim success = ZoneRecord.GetZones(Globals.AllZones)
        If success Then
            LoadAreas()
        End If
    End Sub

    Private Sub lstITStorageArea_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstITStorageArea.SelectedIndexChanged
        Dim zonetoedit As String = lstITStorageArea.SelectedItem
        ' Also exits when the selection becomes empty, such as when LoadAreas clears the items.
        If zonetoedit Is Nothing OrElse zonetoedit.Trim = "" Then Exit Sub
        For Each z As ZoneRecord In AllZones
            ' The loop does not stop at a match, so if several zones match, the last one becomes
            ' the edit target.
            If z.Zone.Trim.ToUpper = zonetoedit.Trim.ToUpper Then
                txtNewArea.Text = z.Zone
                chkActive.Checked = z.Active
                ZoneRecToEdit = z
            End If
        Next

    End Sub
End Class
