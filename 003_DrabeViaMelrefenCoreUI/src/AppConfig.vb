' Holds the application's settings as typed properties with built-in defaults and binds them to a
' JSON file in the config directory through the Westwind configuration provider. The AppConfig
' constructor fills every property from the Defaults constants, so any value missing from the file
' keeps its default. OnCreateDefaultProvider tells the base class where that file lives and which
' properties to store encrypted. App exposes one shared AppConfig, created and loaded the first
' time App is used; if loading fails, it moves the file aside and loads again from defaults.
Imports Westwind.Utilities.Configuration
Imports RenleTro

Public Class AppConfig
    Inherits AppConfiguration

#Region "Defaults"
    ''' <summary>
    ''' This is Friend so other code in the assembly can read the name; the constants below have no
    ''' modifier, so they are private and only SetDefaults uses them.
    ''' </summary>
    Friend Const ApplicationName As String = "DrabeVia.Melrefen.CoreUI"
    Const DefaultPathToTVNC As String = "/usr/bin/xtightvncviewer"
    Const DefaultStationViewOrder As String = ""
    Const DefaultAntennaViewOrder As String = ""
    ''' <summary>
    ''' This is a ReadOnly field rather than a Const because a Rectangle structure cannot be a
    ''' constant; all four values are zero, giving an empty rectangle at the origin.
    ''' </summary>
    ReadOnly DefaultBounds As Drawing.Rectangle = New Drawing.Rectangle(0, 0, 0, 0)
    Const DefaultWindowState As System.Windows.Forms.FormWindowState = System.Windows.Forms.FormWindowState.Normal
    Const DefaultKeepWindowOnTop As Boolean = False
    Const DefaultMinimizeToSysTray As Boolean = False
    Const DefaultVerboseLogging As Boolean = True

    Const DefaultCoreEndpointName As String = "netPipe_CoreUI"
    Const DefaultServiceNameHost As String = "DrabeVia-Melrefen"
    Const DefaultSQL_MELLELIO_DataSource = "127.0.0.1"
    Const DefaultSQL_MELLELIO_InitialCatalog = "Melrefen"
    Const DefaultSQL_MELLELIO_IntegratedSecurity = False
    Const DefaultSQL_MELLELIO_User = "melrefen"
    Const DefaultSQL_MELLELIO_Password = "melrefen"

    Const DefaultCustomerDataSource = "127.0.0.1"
    Const DefaultCustomerInitialCatalog = "Melrefen"
    Const DefaultCustomerIntegratedSecurity = False
    Const DefaultCustomerUser = "melrefen"
    Const DefaultCustomerPassword = "melrefen"

#End Region


#Region "Variable Declarations"


#Region "Local Windows Settings"
    Public Property PathToTVNC As String
    Public Property StationViewOrder As String
    Public Property AntennaViewOrder As String
    Public Property Bounds As Drawing.Rectangle
    Public Property WindowState As System.Windows.Forms.FormWindowState
    Public Property KeepWindowOnTop As Boolean
    Public Property MinimizeToSysTray As Boolean
    Public Property VerboseLogging As Boolean
#End Region


#Region "Local HOST SQL Connection String"

    Public Property CoreEndpointName As String
    Public Property ServiceNameHost As String

    Public Property SQL_MELLELIO_DataSource As String
    Public Property SQL_MELLELIO_InitialCatalog As String
    Public Property SQL_MELLELIO_IntegratedSecurity As Boolean
    Public Property SQL_MELLELIO_User As String
    Public Property SQL_MELLELIO_Password As String

#End Region

#Region "SQL Connection String"

    Public Property CustomerDataSource As String
    Public Property CustomerInitialCatalog As String
    Public Property CustomerIntegratedSecurity As Boolean
    Public Property CustomerUser As String
    Public Property CustomerPassword As String

#End Region

#End Region


#Region "Set Defaults"

    ''' <summary>
    ''' Resets both the window settings and the connection settings to the constants above; because
    ''' it is public, callers can restore defaults on an existing instance without creating a new
    ''' one.
    ''' </summary>
    Public Sub SetDefaults()
        PathToTVNC = DefaultPathToTVNC
        StationViewOrder = DefaultStationViewOrder
        AntennaViewOrder = DefaultAntennaViewOrder
        Bounds = DefaultBounds
        WindowState = DefaultWindowState
        KeepWindowOnTop = DefaultKeepWindowOnTop
        MinimizeToSysTray = DefaultMinimizeToSysTray
        VerboseLogging = DefaultVerboseLogging

        CoreEndpointName = DefaultCoreEndpointName
        ServiceNameHost = DefaultServiceNameHost
        SQL_MELLELIO_DataSource = DefaultSQL_MELLELIO_DataSource
        SQL_MELLELIO_InitialCatalog = DefaultSQL_MELLELIO_InitialCatalog
        SQL_MELLELIO_IntegratedSecurity = DefaultSQL_MELLELIO_IntegratedSecurity
        SQL_MELLELIO_User = DefaultSQL_MELLELIO_User
        SQL_MELLELIO_Password = DefaultSQL_MELLELIO_Password

        CustomerDataSource = DefaultCustomerDataSource
        CustomerInitialCatalog = DefaultCustomerInitialCatalog
        CustomerIntegratedSecurity = DefaultCustomerIntegratedSecurity
        CustomerUser = DefaultCustomerUser
        CustomerPassword = DefaultCustomerPassword

    End Sub

#End Region

    ''' <summary>
    ''' Defaults are applied before Initialize reads the file, so any property absent from the file
    ''' keeps the value set here.
    ''' </summary>
    Public Sub New()
        SetDefaults()
    End Sub


    ''' <summary>
    ''' The base class calls this when it needs a provider. The directory is created first so the
    ''' provider can read or write config.json inside it.
    ''' </summary>
    Protected Overrides Function OnCreateDefaultProvider(sectionName As String, configData As Object) As IConfigurationProvider

        If Not IO.Directory.Exists(GlobalFunctions.GetConfigPath) Then
            IO.Directory.CreateDirectory(GlobalFunctions.GetConfigPath)
        End If

        ' The four credential properties named in PropertiesToEncrypt are stored encrypted in
        ' config.json with the key given here; the names are matched against AppConfig property
        ' names, so renaming a property means updating this list.
        Dim provider = New ConfigurationFileConfigurationProvider(Of AppConfig)() With {
            .ConfigurationSection = sectionName,
            .ConfigurationFile = IO.Path.Combine(GlobalFunctions.GetConfigPath, "config.json"),
            .EncryptionKey = "XX_SecretKey",
            .PropertiesToEncrypt = "CustomerPassword,CustomerUser,SQL_MELLELIO_Password,SQL_MELLELIO_User"
        }

        Return provider

    End Function


End Class


Public Class App

    ''' <summary>
    ''' This is set by the shared constructor, which runs before the first access to any shared
    ''' member of App.
    ''' </summary>
    Public Shared Configuration As AppConfig

    Shared Sub New()

        Configuration = New AppConfig()
        Try
            ' Initialize gets its provider from OnCreateDefaultProvider and reads the file's
            ' values into this instance.
            Configuration.Initialize()
        Catch ex As Exception
            ' The most common failure - properties were added to the config class without
            ' providing defaults. We can check for the right directory content and if that
            ' exists rename it so we don't get weird errors and a new default config is created.

            Dim configFile = DirectCast(Configuration.Provider, ConfigurationFileConfigurationProvider(Of AppConfig)).ConfigurationFile
            ' The failed file stays in the same directory under a Config_Failed_ name stamped to
            ' the second, so it is kept for inspection and no longer blocks the next load.
            Dim configFileBackup As String = IO.Path.Combine(IO.Path.GetDirectoryName(configFile),
                                                             $"Config_Failed_{Now.ToString("yyyy_MM_dd_HHmmss")}.json")
            IO.File.Move(configFile, configFileBackup)

            ' A fresh instance starts again from SetDefaults rather than from whatever the failed
            ' read left behind.
            Configuration = New AppConfig()
            ' This second call is outside the Try, so an exception here escapes the shared
            ' constructor and the runtime reports it as a TypeInitializationException when App is
            ' accessed.
            Configuration.Initialize()

            ' Logging happens after recovery and records the exception from the first attempt.
            Logger.AppLogger.LogMsgUncond(Logger.LogLevel.Err, "Failed to serialize global application config.", ex)
        End Try
    End Sub

End Class
