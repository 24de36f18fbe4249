' Appends each formatted message as a UTF-8 line to a daily file named from a prefix and the
' message's date, opening and closing the file for each message. The directory comes from a
' constructor argument or defaults to a folder under the common application data path named after
' company and product. The prefix defaults to the assembly name. PurgeOldLogs deletes matching
' files created over a month ago, at most once per calendar day, and runs last in each constructor
' because it needs both directory and prefix. Purges and writes during logging share one lock.
Imports System.IO
Imports System.Text
Imports System.Threading.Monitor

Namespace Logger
    Public Class FileLogger
        Inherits Logger

        Protected mLogFileDir As String = Nothing
        Protected mLogFileNamePrefix As String = Nothing
        ''' <summary>
        ''' Date.MinValue never equals today, so the first PurgeOldLogs call always scans the
        ''' directory.
        ''' </summary>
        Protected mLogFileLastPurgeDate As Date = Date.MinValue
        Protected mAutoPurgeLogFileDirectory As Boolean = True
        Protected mLogFileLockObj As New Object

        Public Sub New()
            MyBase.new()

            ' mLogFileDir is still Nothing here, so a directory that cannot be resolved or created
            ' makes SetLogFileDirectory rethrow and construction fail.
            InitLogFilePath()
            mLogFileNamePrefix = My.Application.Info.AssemblyName

            PurgeOldLogs()
        End Sub

        Public Sub New(ByVal LogLevel As LogLevel)
            MyBase.new(LogLevel)

            InitLogFilePath()
            mLogFileNamePrefix = My.Application.Info.AssemblyName

            PurgeOldLogs()
        End Sub

        Public Sub New(ByVal LogLevel As LogLevel, ByVal LogFileDir As String, ByVal LogFileNamePrefix As String)
            MyBase.new(LogLevel)

            Me.SetLogFileDirectory(LogFileDir)
            mLogFileNamePrefix = LogFileNamePrefix

            PurgeOldLogs()
        End Sub

        Public Property LogFilePath As String
            Get
                Return mLogFileDir
            End Get

            Set(value As String)
                SetLogFileDirectory(value)
            End Set
        End Property

        Public ReadOnly Property LogFileNamePrefix As String
            Get
                Return mLogFileNamePrefix
            End Get
        End Property

        Public ReadOnly Property CurrentLogFileName As String
            Get
                Return BuildLogFileName(Date.Now)
            End Get
        End Property

        ''' <summary>
        ''' Relative paths resolve against the current directory. On any failure the previous
        ''' directory is kept and nothing is reported; if no directory is set yet, the error is
        ''' rethrown.
        ''' </summary>
        Public Sub SetLogFileDirectory(ByVal Dir As String)
            Try
                Dir = Path.GetFullPath(Dir)
                If (Not Directory.Exists(Dir)) Then
                    Directory.CreateDirectory(Dir)
                End If
                mLogFileDir = Dir
            Catch ex As Exception
                If (mLogFileDir Is Nothing) Then
                    Throw
                End If
            End Try
        End Sub

        Protected Friend Overrides Function LogMessage(ByVal Timestamp As Date, ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean
            Try
                Dim Msg As String
                ' String.Format throws FormatException when Fmt names an index beyond Params, so
                ' such a call returns False and writes nothing.
                Msg = String.Format(Fmt, Params)

                Return LogMessageToFile(Timestamp, FormatMessage(Timestamp, Level, Fmt, Params))
            Catch
                Return False
            End Try
        End Function

        Protected Function BuildLogFileName(ByVal dt As Date) As String
            Dim Path As String

            ' With prefix App, the name is "App - " followed by the yyyy-MM-dd date and ".log",
            ' the shape that PurgeOldLogs searches for.
            Path = System.IO.Path.Combine(mLogFileDir, mLogFileNamePrefix & " - " & dt.ToString("yyyy-MM-dd") & ".log")

            Return Path
        End Function

        Protected Function LogMessageToFile(ByVal Timestamp As Date, ByVal Message As String) As Boolean
            'MAKE SURE THE LOG FILE DIR EXISTS
            Try
                ' Recreates the directory if it was removed after construction, so logging can
                ' continue.
                If (Not Directory.Exists(mLogFileDir)) Then
                    Directory.CreateDirectory(mLogFileDir)
                End If

                SyncLock mLogFileLockObj
                    PurgeOldLogs()

                    ' The file is chosen by the message's own timestamp rather than the current
                    ' time, so a message stamped before midnight lands in that day's file.
                    Dim Path As String = BuildLogFileName(Timestamp)

                    Using w As New StreamWriter(Path, True, Encoding.UTF8)
                        w.WriteLine(Message)
                    End Using
                End SyncLock

                Return True
            Catch
                Return False
            End Try
        End Function

        Protected Sub PurgeOldLogs()
            If (mAutoPurgeLogFileDirectory) Then
                If (mLogFileLastPurgeDate.CompareTo(Date.Now.Date) <> 0) Then
                    Dim DirInfo As New DirectoryInfo(mLogFileDir)
                    Dim FilePattern As String = mLogFileNamePrefix & " - ????-??-??.log"
                    Dim LogFiles As FileInfo() = DirInfo.GetFiles(FilePattern)

                    For Each LogFile As System.IO.FileInfo In LogFiles
                        ' Age is judged by creation time, not by the date in the name. A file
                        ' created 40 days ago is deleted, and one created 20 days ago is kept.
                        If (LogFile.CreationTime < Date.Now.AddMonths(-1)) Then
                            LogFile.Delete()
                        End If
                    Next

                    mLogFileLastPurgeDate = Date.Now.Date
                End If
            End If
        End Sub

        Protected Sub InitLogFilePath()
            ' A Static local in an instance method is kept per object, so this path is computed at
            ' most once per FileLogger.
            Static DefLogFilePath As String = Nothing

            If (DefLogFilePath Is Nothing) Then
                Dim CoName As String = My.Application.Info.CompanyName
                Dim ProductName As String = My.Application.Info.ProductName

                For Each Ch As Char In IO.Path.GetInvalidFileNameChars()
                    ' Characters invalid in file names become underscores so company and product
                    ' names can serve as folder names.
                    CoName = CoName.Replace(Ch, "_")
                    ProductName = ProductName.Replace(Ch, "_")
                Next
                DefLogFilePath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                DefLogFilePath = IO.Path.Combine(DefLogFilePath, CoName)
                DefLogFilePath = IO.Path.Combine(DefLogFilePath, ProductName)
            End If
            SetLogFileDirectory(DefLogFilePath)
        End Sub
    End Class
End Namespace
