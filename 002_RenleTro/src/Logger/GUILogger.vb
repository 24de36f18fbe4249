#Region "GUILogger"
Namespace Logger
''' <summary>
''' Logger that shows each message as a colored row in a WinForms ListView, keeping about
''' MAX_LOG_ENTRIES rows.
''' </summary>
Public Class GUILogger : Inherits Logger

    ' Data Area

    Private Const MAX_LOG_ENTRIES As Integer = 200

    Private mLogListView As ListView

    Private mAutoScroll As Boolean = True


    ' Constructors

    Public Sub New(ByVal LogLevel As LogLevel, ByVal LogListView As ListView)
        MyBase.New(LogLevel)

        ' The two arrays are paired by index and must stay the same length. This constructor
        ' changes the control directly, so run it on the thread that owns the ListView.
        Dim ColumnHeaders() As String = {"Timestamp", "Level", "Message"}
        Dim ColumnWidths() As Integer = {100, 100, 1000}

        ' Keep a reference to the WinForms control
        mLogListView = LogListView

        ' Various settings here only need to be initialized once, so do it here.
        mLogListView.Columns.Clear()
        For i = 0 To ColumnHeaders.Length() - 1
            mLogListView.Columns.Add(ColumnHeaders(i), ColumnWidths(i), HorizontalAlignment.Left)
        Next
        mLogListView.FullRowSelect = True
        mLogListView.GridLines = True
        mLogListView.View = View.Details
    End Sub


    ' Methods


    ''' <summary>
    ''' Clear the log
    ''' </summary>
    Public Sub Clear()
        ' This is not marshalled to the UI thread, so call it from the thread that owns the
        ' control.
        mLogListView.Items.Clear()
    End Sub


    ''' <summary>
    ''' Log a message to the WinForms ListView.
    ''' </summary>
    Protected Friend Overrides Function LogMessage(ByVal Timestamp As DateTime, _
        ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean

        ' A formatting failure returns False, which lets Logger fall back to its alternate logger.
        ' Display errors inside HandleLogMessage are swallowed and still count as success.
        Try

            ' Format the message
            Dim Message As String = String.Format(Fmt, Params)

            ' Control handles marshalling to UI thread
            HandleLogMessage(Timestamp, Level, Message)

            ' True only means the message was handed on. When it is posted with BeginInvoke, the
            ' row appears later.
            Return True

        Catch ex As Exception
        End Try

        Return False
    End Function

    Protected Delegate Sub LogMessageDelegate(ByVal Timestamp As DateTime, _
            ByVal Level As LogLevel, ByVal Message As String)
    
    ''' <summary>
    ''' One time log message handler, can be called from any thread.
    ''' </summary>
    Protected Friend Sub HandleLogMessage(ByVal Timestamp As DateTime, ByVal Level As LogLevel, _
            ByVal Message As String)
        Try

            ' Make sure we are on the UI thread (if not call again on it)
            If mLogListView.InvokeRequired() Then
                ' BeginInvoke queues the call without waiting, so a worker thread never blocks on
                ' the UI. Messages are shown in the order they were posted.
                mLogListView.BeginInvoke( _
                    New LogMessageDelegate(AddressOf HandleLogMessage), Timestamp, Level, Message)
                Return
            End If


            ' Check to see if we have been disposed, but missed the InvokeRequired=False case.
            ' We might be disposed because a packets was in the process of being logged when
            ' we are shutting down.
            If mLogListView.IsDisposed() Then Return


            ' Suspend the layout until we are done
            mLogListView.SuspendLayout()


            ' Trim log if it is growing too much
            While mLogListView.Items.Count() > MAX_LOG_ENTRIES
                ' Trimming runs before the add, so the list can hold MAX_LOG_ENTRIES + 1 rows: 200
                ' are kept, then the new one makes 201.
                mLogListView.Items.RemoveAt(0)
            End While


            ' Select background color from log level
            Dim LogColor As Color
            Select Case (Level)
                Case LogLevel.Critical
                    LogColor = Color.LightPink
                Case LogLevel.Error
                    LogColor = Color.LightPink
                Case LogLevel.Warning
                    LogColor = Color.LightGoldenrodYellow
                Case LogLevel.Information
                    LogColor = Color.White
                Case LogLevel.Configuration
                    LogColor = Color.Gainsboro
                Case Else
                    LogColor = Color.White
            End Select


            ' Create list view item
            Dim LogListViewItem As New ListViewItem(New String() {Timestamp.ToString("MM/dd HH:mm:ss"), Level.ToString(), Message})
            LogListViewItem.BackColor = LogColor


            ' Add it to the list view
            mLogListView.Items.Add(LogListViewItem)


            ' If autoscroll is on, scroll to newest item
            If (mAutoScroll) Then
                mLogListView.TopItem = LogListViewItem
            End If


            ' Resume layout to update GUI
            mLogListView.ResumeLayout()

        Catch ex As Exception
        End Try
    End Sub


    ' Properties


    Public Property AutoScroll() As Boolean
        Get
            Return mAutoScroll
        End Get
        Set(ByVal value As Boolean)
            mAutoScroll = value
        End Set
    End Property


End Class
End Namespace
#End Region
