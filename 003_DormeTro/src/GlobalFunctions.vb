' Builds the machine-wide data folder path and the SQL Server connection string for the
' application. GetDBSqlConnectionString reads the server, catalog, auth mode and credentials from
' App.Configuration and passes them to GetSqlConnectionString, which assembles the string, logs a
' copy with the password masked and returns the real one.
Imports System.Data.SqlClient
Imports System.IO
Imports RenleTro.Logger

Module GlobalFunctions

    Friend Function GetCommonAppDataPath() As String
        'Provides a common data path for both running in debug mode from Visual Studio and a full install.

        Static commonAppDataPath As String = Nothing

        ' The Static local is filled on the first call only, and later calls return the cached
        ' string.
        If commonAppDataPath Is Nothing Then
            commonAppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

            ' Trim strips invalid path characters only from the ends of each name; any inside it
            ' are kept.
            commonAppDataPath = Path.Combine(commonAppDataPath,
                My.Application.Info.CompanyName.Trim(Path.GetInvalidPathChars))
            commonAppDataPath = Path.Combine(commonAppDataPath,
                My.Application.Info.ProductName.Trim(Path.GetInvalidPathChars))
        End If

        Return commonAppDataPath
    End Function

    Friend Function GetDBSqlConnectionString() As String

        Dim s As New SqlConnectionStringBuilder

        'Returns DB SQL connection string
        Return GetSqlConnectionString(
            App.Configuration.DBServerName,
            App.Configuration.DBName,
            CBool(App.Configuration.DBSecurityUseWindowAuth),
            App.Configuration.DBUserID,
            App.Configuration.DBPassWord
            )

    End Function

    Private Function GetSqlConnectionString(
        ByVal DataSource As String,
        ByVal InitialCatalog As String,
        ByVal IntegratedSecurity As Boolean,
        ByVal User As String, ByVal Password As String) As String

        Dim s As New SqlConnectionStringBuilder

        s.ApplicationName = My.Application.Info.ProductName
        ' Connection attempts give up after 5 seconds, so an unreachable server fails quickly.
        s.ConnectTimeout = 5
        s.DataSource = DataSource
        s.InitialCatalog = InitialCatalog

        ' With integrated security, the user and password arguments are ignored and never written
        ' to the string.
        If IntegratedSecurity = True Then
            s.IntegratedSecurity = True
        Else
            s.IntegratedSecurity = False
            s.UserID = User
            s.Password = Password
        End If
        ' A second builder is parsed from the finished string, so the logged copy can have its
        ' password replaced while s keeps the real one for the return value.
        Dim logBuilder As New SqlConnectionStringBuilder(s.ConnectionString)
        If Not String.IsNullOrEmpty(logBuilder.Password) Then logBuilder.Password = "********"
        AppLogger.LogMsgUncond(LogLevel.Error, "GetSqlConnectionString:  " + logBuilder.ConnectionString)
        Return s.ConnectionString

    End Function

End Module
