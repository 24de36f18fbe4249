''' <summary>
''' Lets the user view, add and remove remarks in a list box, working through CoreService. The list
''' box is filled from the shared AllRemarks list, which is fetched from CoreService only while it
''' is Nothing. After each successful insert or removal, the list is fetched again and the list box
''' is rebuilt. Errors are shown in a message box and logged, except during removal, where they are
''' only logged.
''' </summary>
Public Class frmEditRemarks
    Private Sub frmEditRemarks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadRemarks()
        Catch ex As Exception
            MsgBox(ex.Message)
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Error, "Error in frmEditRemarks_Load:  " & ex.Message)
        End Try
    End Sub

    Private Sub LoadRemarks()
        Try
            lstRemarks.Items.Clear()
            ' An existing AllRemarks is reused as it stands, so loading the form does not query
            ' CoreService again once the list is held.
            If AllRemarks Is Nothing Then
                AllRemarks = CoreService.GetAllRemarks
            End If
            For Each ARemark As String In AllRemarks
                lstRemarks.Items.Add(ARemark)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Error, "Error in LoadRemarks:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnRemoveRemark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveRemark.Click
        Try
            ' With nothing selected, Item(0) raises an exception, which the handler below only
            ' logs.
            Dim RowRemark As String = lstRemarks.SelectedItems.Item(0)
            If RowRemark <> "" Then
                If CoreService.RemoveRemark(RowRemark) = True Then
                    ' Fetched again before LoadRemarks, because LoadRemarks keeps a non-Nothing
                    ' list and would otherwise redraw the old one.
                    AllRemarks = CoreService.GetAllRemarks
                    LoadRemarks()
                End If
            End If
        Catch ex As Exception
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Error, "Error in btnRemoveRemark_Click:  " & ex.Message)
        End Try
    End Sub

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Me.Close()
    End Sub

    Private Sub btnAddRemark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRemark.Click
        Try
            If txtNewRemark.Text = "" Then
                MsgBox("Remark can't be blank")
                txtNewRemark.Focus()
            Else
                If CoreService.InsertRemark(txtNewRemark.Text) = True Then
                    AllRemarks = CoreService.GetAllRemarks
                    LoadRemarks()
                    ' Cleared only after a successful insert, so text that failed to save stays in
                    ' the box.
                    txtNewRemark.Text = ""
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Error, "Error in btnAddRemark_Click:  " & ex.Message)
        End Try
    End Sub
End Class
