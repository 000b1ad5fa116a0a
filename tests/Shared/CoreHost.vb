Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>Shared by the fixtures that need the core: the SQL Server stand-in on a free port with a new database
''' and the schema (StartSql), and the core's hosts opened and closed as SvcMain does it (Go, Halt).</summary>
Public Class CoreHost
    Inherits DrabeVia.Melrefen.Core.SvcMain

    Public Sql As Process
    Public SqlPort As Integer
    ''' <summary>The three programs' settings files as they were before the tests (Nothing: there was none), for PutBackSettings.</summary>
    Private ReadOnly mSettings As Dictionary(Of String, String) = {"AppConfig.xml", "config.json", "Visibility.xml"}.Select(
        Function(n) Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DrabeVia", "Melrefen", n)).ToDictionary(
        Function(f) f, Function(f) If(File.Exists(f), File.ReadAllText(f), Nothing))

    ''' <summary>Starts the SQL Server stand-in and points the core's settings at it with the SQL login.</summary>
    Public Sub StartSql()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        SqlPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Sql = RunStandIn("SqlServerStandIn.exe", $"--port {SqlPort} ""{Path.GetTempFileName()}"" ""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Schema.sql")}""")
        With DrabeVia.Melrefen.Core.App.Configuration
            .SQL_MELLELIO_DataSource = "127.0.0.1," & SqlPort
            .SQL_MELLELIO_InitialCatalog = "Melrefen"
            .SQL_MELLELIO_IntegratedSecurity = False
            .SQL_MELLELIO_User = "melrefen"
            .SQL_MELLELIO_Password = "melrefen"
        End With
    End Sub

    Public Sub Go()
        OnStart(Nothing)
    End Sub

    Public Sub Halt()
        OnStop()
    End Sub

    ''' <summary>Closes the admin service's host, or opens a new one as OnStart does, while the rest of the core runs.</summary>
    Public Sub AdminHostRuns(up As Boolean)
        If Not up Then mCoreUIHost.Close() : Return
        mCoreUIHost = New ServiceModel.ServiceHost(GetType(DrabeVia.Melrefen.Core.DrabeViaCoreUIService))
        mCoreUIHost.Open()
        Transactions.Transaction.Current = Nothing
    End Sub

    Public Sub PutBackSettings()
        For Each s In mSettings
            If s.Value Is Nothing Then File.Delete(s.Key) Else File.WriteAllText(s.Key, s.Value)
        Next
    End Sub

    ''' <summary>Runs a stand-in of the test's output folder under mono; returns once it has printed its first line.</summary>
    Public Shared Function RunStandIn(exe As String, args As String) As Process
        Dim p = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe)}"" {args}") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        p.StandardOutput.ReadLine()
        Threading.Tasks.Task.Run(AddressOf p.StandardOutput.ReadToEnd)
        Return p
    End Function
End Class
