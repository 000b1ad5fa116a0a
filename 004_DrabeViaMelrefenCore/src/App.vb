' Holds the process-wide settings, built once by the shared constructor. If loading them fails,
' the settings file is set aside and a fresh default configuration is loaded instead.
Imports System.IO
Imports RenleTro.Logger


Public Class App
    Public Shared Configuration As AppConfig

    Shared Sub New()
        'Configuration
        Configuration = New AppConfig
        Try
            Configuration.Initialize()
        Catch ex As System.Exception
            Dim fname = DirectCast(Configuration.Provider, Westwind.Utilities.Configuration.ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile
            Dim name As String = Path.Combine(Path.GetDirectoryName(fname), String.Format("{0}_{1}.sxml", "DrabeViaConfiguration", Now.ToString("yyyy-MM-dd HH mm ss")))
            ' The timestamped .sxml name keeps set-aside files apart. With the file moved away,
            ' the second Initialize no longer reads the file that failed.
            File.Move(fname, name)
            Configuration = New AppConfig
            Configuration.Initialize()
            AppLogger.LogMsgUncond(LogLevel.Informational, "WARNING! NORMALLY UNRECOVERABLE ERROR RECOVERED from: {0}. Use {1} for related information ", ex)
        End Try


    End Sub
End Class
