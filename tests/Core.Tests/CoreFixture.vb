Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports DrabeVia.Melrefen.Core
Imports RenleTro.Melrefen.Core
Imports Xunit

''' <summary>Starts the SQL Server stand-in on a free port with a new database and the schema, then the service as SvcMain starts it.</summary>
Public Class CoreFixture
    Implements IDisposable

    Private ReadOnly mSvc As New CoreHost

    Public Sub New()
        mSvc.StartSql()
        ' Other test runs host the service too: wait until its ports are free.
        WaitFor(Function() TryPort(8731) > 0 AndAlso TryPort(8732) > 0, 300)
        mSvc.Go()
    End Sub

    ''' <summary>The port a listener gets on 127.0.0.1, or 0 when it is taken.</summary>
    Private Shared Function TryPort(port As Integer) As Integer
        Try
            Dim l As New TcpListener(IPAddress.Loopback, port)
            l.Start()
            port = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            Return port
        Catch ex As SocketException
            Return 0
        End Try
    End Function

    ' One client of each for all tests: under Mono every open duplex channel holds a pool thread, which the idle timer needs.
    Public ReadOnly Station As New CoreClient(New InstanceContext(New CoreCallbackHandler), New NetTcpBinding(SecurityMode.None), New EndpointAddress("net.tcp://localhost:8731/DrabeViaCoreService"))
    Public ReadOnly Admin As New CoreUIClient(New InstanceContext(New CoreUICallbackHandler), New NetTcpBinding(SecurityMode.None), New EndpointAddress("net.tcp://localhost:8732/DrabeViaCoreUIService"))

    Public Shared Sub WaitFor(cond As Func(Of Boolean), seconds As Integer)
        Dim sw = Stopwatch.StartNew
        Do Until cond()
            Assert.True(sw.Elapsed.TotalSeconds < seconds, "timed out")
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Station.Abort()
        Admin.Abort()
        mSvc.Halt()
        mSvc.Sql.Kill()
        mSvc.PutBackSettings()
    End Sub
End Class

<CollectionDefinition("Core")>
Public Class CoreCollection
    Implements ICollectionFixture(Of CoreFixture)
End Class
