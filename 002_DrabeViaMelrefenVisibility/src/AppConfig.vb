Imports Westwind.Utilities.Configuration

''' <summary>
''' The station's settings, kept in Visibility.xml in the common application data folder. Each
''' property starts at its default; the file is created with them when it is missing.
''' </summary>
Public Class AppConfig
    Inherits AppConfiguration

    Public Property StationName As String = "Visibility"
    ' The client endpoint in app.config.
    Public Property CoreEndPointName As String = "tcp_DrabeViaCoreService"
    ''' <summary>
    ''' FrmOptions accepts this only as four dot-separated groups of one to three digits, with
    ''' surrounding spaces allowed, so a host name cannot be saved from there.
    ''' </summary>
    Public Property Impinj_Reader_Address As String = "127.0.0.1"
    ' SHA-256 of the Options password, "melrefen" until changed.
    Public Property InstalledResourceCode As String = "CC80D2BD3F2C1833A8BDE417B6050CC6B623B5C07AB7D78D720619FC50FA5A83"
    Public Property View_Font_Size As String = "sm"
    Public Property RFID_ReaderMode As String = "Auto Set"
    Public Property RFID_SearchMode As String = "Single Target"
    Public Property RFID_Session As String = "1"
    Public Property Max_Tags_On_Screen As Integer = 100
    Public Property RescanResetTmr As Integer = 10
    Public Property RFID_ScanTime_Sec As Integer = 5
    ''' <summary>
    ''' A Double, so the Options form can keep a decimal entry; SaveConfiguration assigns the text
    ''' box to it directly.
    ''' </summary>
    Public Property Time_Reset_Count As Double = 30
    Public Property MsgToggle As Boolean = False
    Public Property VerboseLoggingEnabled As Boolean = False
    ''' <summary>
    ''' Only the enabled flags, power and sensitivity of antennas 1 to 4 feed the
    ''' ReaderConfigChanged comparison in FrmOptions; those of antennas 5 to 8 are saved but not
    ''' compared.
    ''' </summary>
    Public Property Ant1Enabled As Boolean = True
    Public Property Ant2Enabled As Boolean = True
    Public Property Ant3Enabled As Boolean = True
    Public Property Ant4Enabled As Boolean = True
    Public Property Ant5Enabled As Boolean = False
    Public Property Ant6Enabled As Boolean = False
    Public Property Ant7Enabled As Boolean = False
    Public Property Ant8Enabled As Boolean = False
    Public Property Ant1TxPower_dBm As Double = 30
    Public Property Ant2TxPower_dBm As Double = 30
    Public Property Ant3TxPower_dBm As Double = 30
    Public Property Ant4TxPower_dBm As Double = 30
    Public Property Ant5TxPower_dBm As Double = 30
    Public Property Ant6TxPower_dBm As Double = 30
    Public Property Ant7TxPower_dBm As Double = 30
    Public Property Ant8TxPower_dBm As Double = 30
    ''' <summary>
    ''' Stored as Integer while transmit power is Double, so the Options form validates it as a
    ''' Double and converts back to Integer when saving.
    ''' </summary>
    Public Property Ant1RxSens_dBm As Integer = -70
    Public Property Ant2RxSens_dBm As Integer = -70
    Public Property Ant3RxSens_dBm As Integer = -70
    Public Property Ant4RxSens_dBm As Integer = -70
    Public Property Ant5RxSens_dBm As Integer = -70
    Public Property Ant6RxSens_dBm As Integer = -70
    Public Property Ant7RxSens_dBm As Integer = -70
    Public Property Ant8RxSens_dBm As Integer = -70
    ''' <summary>
    ''' No default, so this holds an empty rectangle until a value is assigned.
    ''' </summary>
    Public Property Bounds As Drawing.Rectangle
    Public Property WindowState As FormWindowState = FormWindowState.Normal
    Public Property Previous_Time_Interval As Date

    ''' <summary>
    ''' The folder is created first so the file provider has somewhere to write; CreateDirectory
    ''' does nothing when the folder already exists.
    ''' </summary>
    Protected Overrides Function OnCreateDefaultProvider(sectionName As String, configData As Object) As IConfigurationProvider
        Dim dir = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DrabeVia", "Melrefen")
        IO.Directory.CreateDirectory(dir)
        Return New ConfigurationFileConfigurationProvider(Of AppConfig)() With {
            .ConfigurationSection = sectionName,
            .ConfigurationFile = IO.Path.Combine(dir, "Visibility.xml")
        }
    End Function

End Class

''' <summary>
''' Holds the one shared AppConfig that FrmOptions reads from and writes to through
''' App.Configuration.
''' </summary>
Public Class App

    ''' <summary>
    ''' Loaded from the settings file on first use of App.
    ''' </summary>
    Public Shared Configuration As AppConfig

    ''' <summary>
    ''' Initialize runs right after construction, so each property holds the file's value, or its
    ''' default, before any caller reads it.
    ''' </summary>
    Shared Sub New()
        Configuration = New AppConfig()
        Configuration.Initialize()
    End Sub

End Class
