' Shared helpers that locate the program-data folder for the settings file and build SQL Server
' connection strings from App.Configuration. Both connection functions decrypt the stored
' passwords first. They then pass the five settings of one database to a common builder.
Imports System.IO
Imports System.Data.SqlClient


Module GlobalFunctions
    ' Last known open state of each database, kept by DrabeViaCoreService.Public_Nucleus2Service.
    Friend isOpen_Nucleus2 As Boolean
    Friend isOpen_Tracker100 As Boolean
    ' Key and comma-separated property names of the settings file's encrypted fields.
    Friend Const KeyAppConfig As String = AppConfig.AssemblyName
    Friend Const FieldsToEncrypt As String = "SQL_MELLELIO_Password,SQLCustomerPassword"

    Friend Function GetCommonAppFolder() As String
        ' Static keeps the path across calls, so the folder is computed once per process. Trim
        ' removes invalid path characters only from the ends of the company and product names.
        Static s As String = Nothing
        If s Is Nothing Then
            s = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            s = System.IO.Path.Combine(s, My.Application.Info.CompanyName.Trim(Path.GetInvalidPathChars))
            s = System.IO.Path.Combine(s, My.Application.Info.ProductName.Trim(Path.GetInvalidPathChars))
        End If
        GetCommonAppFolder = s
    End Function

    Friend Function GetLocalConnectionString() As String
        ' Turns the encrypted password properties back into plain text before the builder below
        ' reads them.
        App.Configuration.Provider.DecryptFields(App.Configuration)
        GetLocalConnectionString = ConstructSqlConnection(App.Configuration.SQL_MELLELIO_DataSource, App.Configuration.SQL_MELLELIO_InitialCatalog, App.Configuration.SQL_MELLELIO_IntegratedSecurity, App.Configuration.SQL_MELLELIO_User, App.Configuration.SQL_MELLELIO_Password)
    End Function

    Friend Function GetCustomerConnectionString() As String
        App.Configuration.Provider.DecryptFields(App.Configuration)
        GetCustomerConnectionString = ConstructSqlConnection(App.Configuration.SQLCustomerDataSource, App.Configuration.SQLCustomerInitialCatalog, App.Configuration.SQLCustomerIntegratedSecurity, App.Configuration.SQLCustomerUser, App.Configuration.SQLCustomerPassword)

    End Function

    Private Function ConstructSqlConnection(DataSource As String, InitialCatalog As String, IntegratedSecurity As Boolean, user As String, password As String) As String
        Dim csb As New SqlConnectionStringBuilder
        csb.ApplicationName = My.Application.Info.ProductName
        ' A five-second limit, so an unreachable server fails quickly.
        csb.ConnectTimeout = 5
        csb.DataSource = DataSource
        csb.InitialCatalog = InitialCatalog
        ' With Windows authentication, the user and password arguments are dropped; otherwise they
        ' form a SQL login.
        If IntegratedSecurity Then
            csb.IntegratedSecurity = True
        Else
            csb.IntegratedSecurity = False
            csb.UserID = user
            csb.Password = password
        End If
        ConstructSqlConnection = csb.ConnectionString

    End Function

End Module
