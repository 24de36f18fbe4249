' Sends SMTP mail from a worker thread. SendEmail wraps each request in an EmailData inside a
' CtrlEvent and puts it on mEventQueue. ThreadMain dequeues these events and hands them to
' ProcessEvent. SendTheEmail builds and sends the MailMessage through the shared MailClient, then
' raises EmailSendResult with the outcome. The loop wakes when the queue signals or after
' mWakeupInterval. It ends once ShutdownEvent is set, then disposes the client and raises
' StatusChange with Stopped.
Imports System.Net
Imports System.Net.Mail
Imports System.Threading
Imports RenleTro.Logger
Imports RenleTro.Threading
Imports RenleTro.Utility


Public Class clsElectronicMail : Inherits ThreadManager

    'emailer status will auto report at least every so many MS. 
    Protected Const MIN_WAKEUP_INTERVAL_MS As Integer = 10000                       '10 second min time between auto status reports
    Protected Const MAX_WAKEUP_INTERVAL_MS As Integer = 60000                       '60 second max time between auto status reports
    Protected Const DEFAULT_WAKEUP_INTERVAL_MS As Integer = MAX_WAKEUP_INTERVAL_MS  '60 second default time between auto status reports
    ''' <summary>
    ''' This is the longest ThreadMain waits between passes when nothing is queued, starting at the
    ''' 60 second maximum.
    ''' </summary>
    Protected mWakeupInterval As Integer = DEFAULT_WAKEUP_INTERVAL_MS                'status will automatically be updated every this many ms
    Protected mEventQueue As BlockingQueue(Of CtrlEvent)

    Protected mIsIdle As Boolean = False    'state flag indicating if emailer is idle
    Public ReadOnly Property IsIdle As Boolean
        Get
            Return mIsIdle
        End Get
    End Property

    'Timeout Timer
    Protected mProcessTimeOutTimer As New System.Threading.Timer(AddressOf ProcessTimedOut, Nothing, Timeout.Infinite, Timeout.Infinite)
    ''' <summary>
    ''' The timer above is created with infinite due time and period, so it does not fire unless
    ''' changed; when it does, ProcessTimedOut queues a ProcessTimeout event.
    ''' </summary>
    Protected mProcessTimeOut_ms As Integer = 20000 'timeout timer will fire if no device activity for this many ms

    Protected mEmailSent As AutoResetEvent               'auto reset event that will go high on events needing additional processing


    Protected Const ThreadSleep As Integer = 250
    Public Overrides ReadOnly Property Name As String
        Get
            Return "clsElectronicMail"
        End Get
    End Property

    Public Enum CtrlState
        Idle
        Initializing
        OnLine
        Stopped
        Faulted
    End Enum

    Public Enum CtrlEventId
        SendEmail
        EmailSent
        ProcessTimeout
    End Enum

    ''' <summary>
    ''' One instruction for the worker thread: Data carries an EmailData for SendEmail and a Boolean
    ''' result for EmailSent.
    ''' </summary>
    Public Class CtrlEvent
        Public EventId As CtrlEventId
        Public Data As Object

        Public Sub New(ByVal EventId As CtrlEventId)
            Me.New(EventId, Nothing)
        End Sub

        Public Sub New(ByVal EventId As CtrlEventId, ByVal Data As Object)
            Me.EventId = EventId
            Me.Data = Data
        End Sub

        ''' <summary>
        ''' Produces text such as "EmailSent: True", or just the id name when Data is Nothing.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim txt As String = EventId.ToString
            If Data IsNot Nothing Then txt &= ": " & Data.ToString
            Return txt
        End Function
    End Class 'CtrlEvent

    ''' <summary>
    ''' mTo may hold several addresses separated by semicolons, which SendTheEmail splits.
    ''' </summary>
    Public Class EmailData
        Public mTo As String
        Public mFrom As String
        Public mSubj As String
        Public mMsg As String
        Public mAttachment As System.Net.Mail.Attachment

        Public Sub New(ByVal pTo As String, ByVal pFrom As String, ByVal pSubj As String, ByVal pMsg As String)
            mTo = pTo
            mFrom = pFrom
            mSubj = pSubj
            mMsg = pMsg
        End Sub

        Public Sub New(ByVal pTo As String, ByVal pFrom As String, ByVal pSubj As String, ByVal pMsg As String, ByVal pAttch As System.Net.Mail.Attachment)
            mTo = pTo
            mFrom = pFrom
            mSubj = pSubj
            mMsg = pMsg
            mAttachment = pAttch
        End Sub
    End Class

    ''' <summary>
    ''' No host, port or credentials are set here, so MailClient uses SmtpClient's own defaults,
    ''' such as the application's mail settings configuration.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mEventQueue = New BlockingQueue(Of CtrlEvent)(5)
        mEmailSent = New AutoResetEvent(False)
        MailClient = New SmtpClient
    End Sub

    ''' <summary>
    ''' MailClient is configured only from these arguments, always with SSL and network delivery;
    ''' SendTheEmail does not read the SMTPServer, Port or credential properties.
    ''' </summary>
    Public Sub New(ByVal pServer As String, pCredUser As String, ByVal pCredPW As String, ByVal pPort As Integer)
        MyBase.New()
        mEventQueue = New BlockingQueue(Of CtrlEvent)(5)
        mEmailSent = New AutoResetEvent(False)

        MailClient = New SmtpClient(pServer)
        MailClient.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
        MailClient.Host = pServer
        MailClient.Port = pPort
        MailClient.EnableSsl = True
        ClientCredential = New System.Net.NetworkCredential(pCredUser, pCredPW)
        MailClient.Credentials = ClientCredential
    End Sub

#Region "Outgoing Events"
    Public Delegate Sub ConnectionStatusChangedDelegate(ByVal IsConnected As Boolean)
    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate

    ''' <summary>
    ''' StatusChange and EmailSendResult are raised on the worker thread, so handlers touching UI
    ''' must marshal calls themselves.
    ''' </summary>
    Public Delegate Sub StatusChangeDelegate(ByVal sender As clsElectronicMail, ByVal Status As CtrlState)
    Public Event StatusChange As StatusChangeDelegate

    Public Delegate Sub ProcessTimeoutDelegate(ByVal sender As clsElectronicMail)
    Public Event ProcessTimeout As ProcessTimeoutDelegate

    Public Delegate Sub EmailSendResultDelegate(ByVal sender As clsElectronicMail, ByVal EmailSuccess As Boolean)
    Public Event EmailSendResult As EmailSendResultDelegate

#End Region 'Outgoing Events

    Protected _SMTPServer As String
    Public Property SMTPServer As String
        Get
            Return _SMTPServer
        End Get
        Set(value As String)
            _SMTPServer = value
        End Set
    End Property

    Protected _ToAddr As String
    Protected _FromAddr As String
    Protected _Subject As String
    Protected _Msg As String
    Protected _Port As Integer
    ''' <summary>
    ''' The value is converted between String and the Integer field, so setting a non-numeric string
    ''' throws InvalidCastException.
    ''' </summary>
    Public Property Port As String
        Get
            Return _Port
        End Get
        Set(value As String)
            _Port = value
        End Set
    End Property

    Protected _CredentialUser As String
    Public Property CredentialUser As String
        Get
            Return _CredentialUser
        End Get
        Set(value As String)
            _CredentialUser = value
        End Set
    End Property
    Protected _CredentialPW As String
    Public Property CredentialPW As String
        Get
            Return _CredentialPW
        End Get
        Set(value As String)
            _CredentialPW = value
        End Set
    End Property
    Protected _AttachmentFileName As String = ""
    Protected MailClient As System.Net.Mail.SmtpClient
    Protected MailMsg As System.Net.Mail.MailMessage
    Protected ClientCredential As System.Net.NetworkCredential

#Region "Incoming Interface"
    Protected Success As Boolean = False    'email results
    ''' <summary>
    ''' Only queues the request and returns; the send happens later on the worker thread, and its
    ''' result arrives through EmailSendResult. Enqueue failures are logged and swallowed, so the
    ''' caller sees no error.
    ''' </summary>
    Public Sub SendEmail(ByVal pTo As String, ByVal pFrom As String, ByVal pSubj As String, ByVal pMsg As String, Optional ByVal pAttch As System.Net.Mail.Attachment = Nothing)
        Try
            Dim Ed As EmailData
            If pAttch IsNot Nothing Then
                Ed = New EmailData(pTo, pFrom, pSubj, pMsg, pAttch)
            Else
                Ed = New EmailData(pTo, pFrom, pSubj, pMsg)
            End If
            mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.SendEmail, Ed))
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in clsElectronicMail.SendEmail: {0}", ex.ToString())
        End Try
    End Sub

#End Region 'Incoming Interface

    Protected Overrides Sub ThreadMain()
        ' WaitAny's return value is ignored, so either handle just ends the wait and the next pass
        ' rechecks both.
        Dim WaitHandles() As WaitHandle = {
            Me.ShutdownEvent,       '0 waitHandle to tell this thread to shutdown
            mEventQueue.WaitDequeue '1 wait for data to dequeue
        }
        Dim ShutdownFlag As Boolean = False
        Do
            Try
                'if shutdown then exit out of thread
                If Me.ShutdownEvent.WaitOne(100, False) Then
                    ShutdownFlag = True
                    Exit Try
                End If

                ' Drain fully, so every queued request is handled in this same pass, not after
                ' the next wake-up.
                Do While Not mEventQueue.IsEmpty
                    ProcessEvent(mEventQueue.Dequeue)
                Loop

                'wait for data available in queue or wake-up time, service whatever is first
                'Regardless of the event source, service the event Queue until it's empty. 
                WaitHandle.WaitAny(WaitHandles, mWakeupInterval, False)
            Catch ex As Exception
                RaiseEvent StatusChange(Me, CtrlState.Faulted)
                AppLogger.LogMsg(LogLevel.Exception, "clsElectronicMail: Exception in ThreadMain: {0}", ex.Message)
            End Try
        Loop Until ShutdownFlag = True

        ' The client is disposed only after the loop ends, on the same thread that used it for
        ' sending.
        MailClient.Dispose()
        MailClient = Nothing
        RaiseEvent StatusChange(Me, CtrlState.Stopped)
    End Sub

    ''' <summary>
    ''' Events other than SendEmail and EmailSent, such as ProcessTimeout, match no case and are
    ''' dropped.
    ''' </summary>
    Private Sub ProcessEvent(ByVal Ev As CtrlEvent)
        Select Case Ev.EventId
            Case CtrlEventId.SendEmail
                SendTheEmail(Ev.Data)
            Case CtrlEventId.EmailSent
                ' Reports the outcome carried in the event data, which is the result of the send
                ' that produced this event.
                RaiseEvent EmailSendResult(Me, CBool(Ev.Data))
        End Select
    End Sub

    Private Sub SendTheEmail(ByVal pEmailData As EmailData)
        ' Reset first so a true result from the previous send cannot carry over into this one.
        Success = False
        Dim mFrom As System.Net.Mail.MailAddress
        Try
            mFrom = New Mail.MailAddress(pEmailData.mFrom)
            Dim Tos() As String = pEmailData.mTo.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            ' Disposing the message also disposes any attachment added to it, so an Attachment
            ' passed to SendEmail cannot be reused afterwards.
            Using mMsg As New System.Net.Mail.MailMessage
                For Each address In Tos
                    mMsg.To.Add(address)
                Next

                If pEmailData.mAttachment IsNot Nothing Then
                    mMsg.Attachments.Add(pEmailData.mAttachment)
                End If
                mMsg.From = mFrom
                mMsg.Subject = pEmailData.mSubj
                ' A Nothing message text throws here and is reported through the general catch
                ' with Success false.
                mMsg.Body = pEmailData.mMsg.Trim
                ' Send is synchronous, so the worker thread blocks until the server accepts or
                ' rejects the message, and later requests wait in the queue.
                MailClient.Send(mMsg)
                Success = True
            End Using
        Catch sSmtpEx As SmtpException
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in clsElectronicMail.SendTheEmail; smtpException: {0}", sSmtpEx.ToString())
            Success = False
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in clsElectronicMail.SendTheEmail: {0}", ex.ToString())
            Success = False
        End Try
        ' This sits outside the Try so that every send, successful or not, handles exactly one
        ' EmailSent.
        ProcessEvent(New CtrlEvent(CtrlEventId.EmailSent, Success))
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool timer thread, not the worker, so it only queues an event for
    ''' ThreadMain to pick up.
    ''' </summary>
    Private Sub ProcessTimedOut(ByVal state As Object)
        Try
            mEventQueue.Enqueue(New CtrlEvent(CtrlEventId.ProcessTimeout))
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.Error, "Error in clsElectronicMail.ProcessTimedOut: {0}", ex.ToString())
        End Try
    End Sub
End Class 'clsElectronicMail
