Imports Westwind.Utilities.Configuration
Imports System.IO

Public Class App
    ''' <summary>
    ''' Loaded by the shared constructor below before any code first reads it.
    ''' </summary>
    Public Shared Configuration As New AppConfig

    Shared Sub New()
        Try
            Configuration.Initialize()
        Catch ex As Exception
            ' This cast works only while AppConfig creates this file provider type.
            Dim filename As String = DirectCast(Configuration.Provider, ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile
            Dim archiveFilename As String = Path.Combine(Path.GetDirectoryName(filename), $"{ AppConfig.CONFIG_NAME }-PARSE_ERROR-{Now.ToString("yyyy-MM-dd HH_mm_ss_fff")}.config")
            File.Move(filename, archiveFilename)

            ' The new instance starts from defaults, and the unreadable file has already been
            ' moved aside.
            Configuration = New AppConfig
            Configuration.Initialize()

            RenleTro.Logger.AppLogger.LogMsgUncond(RenleTro.Logger.LogLevel.Debug, "Exception in Configuration Init: {0}", ex)
        End Try
    End Sub

End Class ' App
