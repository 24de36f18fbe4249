Imports RenleTro.Logger
Public Class frmSplashTrans
    Public Shared opacityRate As Double = 0 'CHANGE
    Public Shared maximizeRate As Boolean = True 'DON'T CHANGE
    Public Shared minimizeRate As Boolean = False 'DON'T CHANGE
    Dim Done As Boolean

    Private Sub frmSplashTrans_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            'DON'T CHANGE BELOW
            Opacity = 0      'don't change...
            ' These fields are Shared and keep their values between instances, so they must be
            ' reset here for a second splash to fade again.
            opacityRate = 0      'don't change...
            maximizeRate = True      'if for some reason you need to close and
            'reopen the splash, this will make sure
            'it still works properly
            minimizeRate = False     'don't change...
            ' Under Mono the form already counts as visible while Load runs and is only put on
            ' screen after Load returns, so it is hidden first for this line to show it now.
            Me.Visible = False
            Me.Visible = True
            ' The designer enables the timer before this thread has a window, which under Mono
            ' leaves it without ticks; started again here, it ticks on this form's thread.
            TimerSplash.Stop()
            TimerSplash.Start()
            If My.Application.Info.Title <> "" Then
                lblname.Text = My.Application.Info.Title
            Else
                'If the title of the application was not set, fall back to the 
                'name of the assembly.
                lblname.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
            End If
            lblVersion.Text = System.String.Format(lblVersion.Text, My.Application.Info.Version.ToString)
            ' Load does not return until Done is set. Timer ticks and clicks are handled inside
            ' this DoEvents loop, so the code that shows the splash waits for the whole fade or a
            ' click.
            Do
                Application.DoEvents()
            Loop Until Done

        Catch ex As Exception
            MsgBox(ex.Message)
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in frmSplashTrans_Load:  " & ex.Message)
        End Try
    End Sub


    Private Sub TimerSplash_Tick(sender As System.Object, e As System.EventArgs) Handles TimerSplash.Tick
        Try
            If Done Then
                TimerSplash.Enabled = False
                Close()
            End If

            ' Once fade-in reaches 1, opacityRate counts up by 1 per tick as a hold timer. From 1
            ' to 20 is about 19 ticks, roughly 1 s at the 50 ms interval. It then drops to 0.99 so
            ' the fade-out branch takes over.
            If opacityRate >= 1 Then
                opacityRate += 1
                If opacityRate >= 20 Then
                    opacityRate = 0.99
                    Opacity = opacityRate
                End If
            ElseIf maximizeRate Then
                ' 0.025 per 50 ms tick fades in over about 40 ticks, roughly 2 s. Fade-out from
                ' 0.99 takes about the same.
                opacityRate += 0.025
                Opacity = opacityRate
                If opacityRate >= 1 Then
                    maximizeRate = False
                    minimizeRate = True
                End If
            ElseIf minimizeRate Then
                opacityRate -= 0.025
                ' This clamps the value so Opacity is never given a negative value.
                If opacityRate < 0 Then opacityRate = 0
                Opacity = opacityRate
                If Opacity <= 0 Then
                    minimizeRate = False
                    maximizeRate = False
                End If
            Else
                TimerSplash.Stop()
                TimerSplash.Enabled = False
                TimerSplash.Dispose()
                Done = True
            End If

        Catch ex As Exception
            Application.DoEvents()
            AppLogger.LogMsgUncond(LogLevel.ERR, "Error in TimerSplash_Tick:  " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A click only sets Done, and the next tick closes the form.
    ''' </summary>
    Private Sub frmSplash_Click(sender As Object, e As EventArgs) Handles MyBase.Click
        Done = True

    End Sub

End Class
