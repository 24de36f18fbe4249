' Handles the setup form's lifecycle and a few email controls. Loading reads the saved settings
' and then hides the activation tab. Closing shuts down the RFID reader and the mail object and
' clears both fields. Errors in loading or closing are logged, and loading also shows a message
' box.
Imports RenleTro.Logger
Imports RenleTro.RFID.Impinj
Imports RenleTro.RFID.EPCglobal
Imports DormeTro.ComDeviceEnabler
Imports Westwind.Utilities

Partial Public Class frmSetup
    Inherits System.Windows.Forms.Form

    Private WithEvents Email As clsElectronicMail

#Region "RFIDProperties"

    Private WithEvents RFIDMgr As SystemManager

#End Region


    Private Sub frmSetup_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If RFIDMgr IsNot Nothing Then
                RFIDMgr.ShutdownReader()
                ' Lets pending window messages run after the reader shuts down and before its
                ' reference is cleared.
                Application.DoEvents()
                ' Setting a WithEvents field to Nothing also unhooks its event handlers.
                RFIDMgr = Nothing
            End If

            If Email IsNot Nothing Then
                Email.Shutdown()
                Email = Nothing
            End If
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, "frmSetup_FormClosing: Exception = {0}", ex.ToString)
        End Try
    End Sub

    Private Sub frmSetup_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            LoadAppSettings()

            ' The settings load first, so the activation tab is removed on every open.
            tcSetup.TabPages.Remove(tpActivation)
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Errors, "frmSetup_Load: Exception = {0}", ex.ToString)
            MsgBox("Error loading Options form:  " & ex.Message)
        End Try
    End Sub

    Private Sub chkEnableEmailNotifications_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkEnableEmailNotifications.CheckedChanged

        SetEmailEnabledProperties()
    End Sub

    Private Sub btnSendTestEmail_Click(sender As System.Object, e As System.EventArgs) Handles btnSendTestEmail.Click

        Me.Cursor = Cursors.WaitCursor
        ' The button stays disabled while the send blocks the UI thread, which prevents a second
        ' click.
        btnSendTestEmail.Enabled = False
        SendTestEmail()
        btnSendTestEmail.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

End Class
