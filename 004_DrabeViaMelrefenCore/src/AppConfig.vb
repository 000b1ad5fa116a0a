' Defines the application's settings: two SQL Server connections, two purge periods and a
' verbose-logging switch, stored through the Westwind configuration library. The constructor fills
' every property from the constants. OnCreateDefaultProvider points storage at one XML file in the
' shared program-data folder, with the two password properties encrypted. App creates and
' initializes the single instance, and GlobalFunctions decrypts it and turns the SQL settings into
' connection strings.
Imports Westwind.Utilities.Configuration
Imports Westwind.Utilities

Public Class AppConfig
    Inherits AppConfiguration

    ''' <summary>
    ''' Also serves as the encryption key for the settings file, through KeyAppConfig in
    ''' GlobalFunctions.
    ''' </summary>
    Friend Const AssemblyName = "DrabeVia.Melrefen.Core"

    Private Const DefaultVerboseLogging As Boolean = False
    Private Const DefaultPortalPurge = 180
    Private Const DefaultLogPurge = 180
#Region "Defaults"
    ''' <summary>
    ''' SetDefaults copies these LOCAL_SQLNAPEX constants into the SQL_MELLELIO properties.
    ''' </summary>
    Private Const DefaultLOCAL_SQLNAPEXDataSource = "127.0.0.1"
    Private Const DefaultLOCAL_SQLNAPEXInitialCatalog = "Melrefen"
    ''' <summary>
    ''' A SQL login (no integrated security here): the user and password below reach the
    ''' connection string.
    ''' </summary>
    Private Const DefaultLOCAL_SQLNAPEXIntegratedSecurity = False
    Private Const DefaultLOCAL_SQLNAPEXUser = "melrefen"
    Private Const DefaultLOCAL_SQLNAPEXPassword = "melrefen"

    Private Const DefaultSQLCustomerDataSource = "dbhost.example\SQLEXPRESS2019"
    Private Const DefaultSQLCustomerInitialCatalog = "DrabeVia_Melrefen"
    ''' <summary>
    ''' The customer connection uses Windows authentication by default, so its empty user and
    ''' password never reach the connection string.
    ''' </summary>
    Private Const DefaultSQLCustomerIntegratedSecurity = True
    Private Const DefaultSQLCustomerUser = ""
    Private Const DefaultSQLCustomerPassword = ""

#End Region
    ''' <summary>
    ''' Controls whether verbose code will be logged in the observation log
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VerboseLoggingEnabled As Boolean
    ''' <summary>
    ''' Assigns a value to each settings property, so a new instance is complete before any file is
    ''' read. It is public, so a caller can also use it to reset every setting.
    ''' </summary>
    Public Sub SetDefaults()
        PortalObservationsPurgeDays = DefaultPortalPurge
        ObservationLogPurgeDays = DefaultLogPurge

        SQL_MELLELIO_DataSource = DefaultLOCAL_SQLNAPEXDataSource
        SQL_MELLELIO_InitialCatalog = DefaultLOCAL_SQLNAPEXInitialCatalog
        SQL_MELLELIO_IntegratedSecurity = DefaultLOCAL_SQLNAPEXIntegratedSecurity
        SQL_MELLELIO_User = DefaultLOCAL_SQLNAPEXUser
        SQL_MELLELIO_Password = DefaultLOCAL_SQLNAPEXPassword

        SQLCustomerDataSource = DefaultSQLCustomerDataSource
        SQLCustomerInitialCatalog = DefaultSQLCustomerInitialCatalog
        SQLCustomerIntegratedSecurity = DefaultSQLCustomerIntegratedSecurity
        SQLCustomerUser = DefaultSQLCustomerUser
        SQLCustomerPassword = DefaultSQLCustomerPassword

        VerboseLoggingEnabled = DefaultVerboseLogging
    End Sub

    Public Sub New()

        SetDefaults()
    End Sub
    ''' <summary>
    ''' Returns the path and file to store the Configuration class.
    ''' </summary>
    ''' <param name="sectionName"></param>
    ''' <param name="configData"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' We store configuration data in an XML file in the ProgramData folder
    ''' </remarks>
    Protected Overrides Function OnCreateDefaultProvider(sectionName As String, configData As Object) As IConfigurationProvider

        ' *** Single file for entire application configuration
        If Not System.IO.Directory.Exists(GetCommonAppFolder) Then System.IO.Directory.CreateDirectory(GetCommonAppFolder)
        ' App casts Provider back to this provider type to find the file path, so returning
        ' another type here breaks its error recovery. The file is named after sectionName with an
        ' .xml extension. The properties named in FieldsToEncrypt are encrypted with KeyAppConfig.
        Return New ConfigurationFileConfigurationProvider(Of AppConfig)() With {
            .ConfigurationSection = sectionName,
            .ConfigurationFile = System.IO.Path.Combine(
                GetCommonAppFolder,
                sectionName & ".xml"
            ),
            .EncryptionKey = KeyAppConfig,
            .PropertiesToEncrypt = FieldsToEncrypt
        }

    End Function
#Region "SQLServerConfig"
    ''' <summary>
    ''' Settings for the first database, which GetLocalConnectionString reads.
    ''' </summary>
    Public Property SQL_MELLELIO_DataSource As String

    Public Property SQL_MELLELIO_InitialCatalog As String

    Public Property SQL_MELLELIO_IntegratedSecurity As Boolean

    Public Property SQL_MELLELIO_User As String
    Public Property SQL_MELLELIO_Password As String

    ''' <summary>
    ''' Settings for the customer database, read by GetCustomerConnectionString. When
    ''' IntegratedSecurity is True, the user and password are ignored.
    ''' </summary>
    Public Property SQLCustomerDataSource As String

    Public Property SQLCustomerInitialCatalog As String

    Public Property SQLCustomerIntegratedSecurity As Boolean
    Public Property SQLCustomerUser As String
    Public Property SQLCustomerPassword As String

#End Region

    ''' <summary>
    ''' Retention periods in days, each 180 after SetDefaults.
    ''' </summary>
    Public Property PortalObservationsPurgeDays As Integer
    Public Property ObservationLogPurgeDays As Integer
End Class
