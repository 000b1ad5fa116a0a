' Locates the application data folder and builds SQL Server connection strings from
' App.Configuration. GetApplicationDataDirectory computes its path once and caches it, and
' GetConfigPath returns that same folder. The core and customer functions decrypt the
' configuration fields before reading them. Each then passes its own set of fields to
' GetConnectionString, which assembles the string with SqlConnectionStringBuilder using either
' Windows or SQL Server authentication.
Imports System.IO
Imports RenleTro.Utility
Imports Westwind.Utilities

Friend Module GlobalFunctions
    ''' <returns>%CommonApplicationData%/%CompanyName%/%ProductName%</returns>
    Friend Function GetApplicationDataDirectory() As String
        ' A Static local keeps its value between calls, so the path is built only on the first
        ' call and reused for the life of the process.
        Static sAppDataDir As String = Nothing

        If sAppDataDir Is Nothing Then
            sAppDataDir = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            ' Characters not allowed in file names are removed from the company and product names
            ' so both can serve as folder names. On Windows, where CommonApplicationData is
            ' usually C:\ProgramData, the result is C:\ProgramData\Company\Product.
            sAppDataDir = Path.Combine(sAppDataDir, Misc.RemoveIllegalCharsInFileName(My.Application.Info.CompanyName))
            sAppDataDir = Path.Combine(sAppDataDir, Misc.RemoveIllegalCharsInFileName(My.Application.Info.ProductName))
        End If

        Return sAppDataDir
    End Function

    ''' <returns>The folder that holds config.json: the application data directory.</returns>
    Friend Function GetConfigPath() As String
        Return GetApplicationDataDirectory()
    End Function

    Friend Function GetCoreConnectionString() As String
        ' DecryptFields runs first so the credential fields read below hold usable values.
        App.Configuration.Provider.DecryptFields(App.Configuration)
        Return GetConnectionString(
            App.Configuration.SQL_MELLELIO_DataSource,
            App.Configuration.SQL_MELLELIO_InitialCatalog,
            App.Configuration.SQL_MELLELIO_IntegratedSecurity,
            App.Configuration.SQL_MELLELIO_User,
            App.Configuration.SQL_MELLELIO_Password)
    End Function

    Friend Function GetCustomerDBConnectionString() As String
        ' This function mirrors GetCoreConnectionString but reads the customer database fields.
        App.Configuration.Provider.DecryptFields(App.Configuration)
        Return GetConnectionString(
            App.Configuration.CustomerDataSource,
            App.Configuration.CustomerInitialCatalog,
            App.Configuration.CustomerIntegratedSecurity,
            App.Configuration.CustomerUser,
            App.Configuration.CustomerPassword)
    End Function

    Private Function GetConnectionString(ByVal inDataSource As String, ByVal inInitialCatalog As String, ByVal inIntegratedSecurity As Boolean, ByVal inUser As String, ByVal inPassword As String) As String
        Dim myDb As New Data.SqlClient.SqlConnectionStringBuilder()
        With myDb
            .ApplicationName = My.Application.Info.ProductName
            ' A connection attempt fails after 5 seconds instead of the default 15.
            .ConnectTimeout = 5
            .DataSource = inDataSource
            .InitialCatalog = inInitialCatalog

            ' With integrated security, inUser and inPassword are ignored and the process's
            ' Windows identity is used. Otherwise the SQL login and password are written into the
            ' string.
            If inIntegratedSecurity Then
                .IntegratedSecurity = True
            Else
                .IntegratedSecurity = False
                .UserID = inUser
                .Password = inPassword
            End If

            ' The builder quotes and escapes values, so server names or passwords containing
            ' semicolons do not break the resulting string.
            Return .ConnectionString
        End With

    End Function
End Module
