Imports System.Configuration
Imports System.Data.SqlClient
Imports System.ServiceModel.Configuration
Imports RenleTro.Melrefen.Core
Imports Xunit

<Collection("Core")>
Public Class TagInitializationTests
    Private ReadOnly F As CoreFixture

    Public Sub New(f As CoreFixture)
        Me.F = f
    End Sub

    <Fact>
    Public Sub ConnectedStationGetsTagInitRowsUnlessMelrefenIdBlankAndSendsShippingObservations()
        ' The station client takes its endpoint by name from the config: add one for the test's core.
        CType(ConfigurationManager.GetSection("system.serviceModel/client"), ClientSection).Endpoints.Add(New ChannelEndpointElement With {.Address = New Uri("net.tcp://localhost:8731/DrabeViaCoreService"), .Contract = GetType(ICoreService).FullName, .Name = "InitStation", .Binding = "netTcpBinding", .BindingConfiguration = "tcpNoSecurity"})
        Assert.True(F.Admin.InsertStation(New StationMaster With {.Name = "Init1", .ActivationKey = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("INIT-1"))}))
        Dim got As New Concurrent.ConcurrentQueue(Of TagInit2020), connected = False
        Dim onInit As TagInitializationDelegate = Sub(ti) got.Enqueue(ti)
        AddHandler CoreCallbackHandler.TagInitializationEvent, onInit
        Dim stn As New CoreClientControl("InitStation", Nothing, "INIT-1")
        AddHandler stn.ConnectionStatusChanged, Sub(s, c) connected = c
        stn.Start()
        Try
            CoreFixture.WaitFor(Function() connected, 30)
            ' Enlist=false: Mono's WCF leaves an ambient transaction on this thread that the inserts must not join.
            Using cn As New SqlConnection($"Data Source={DrabeVia.Melrefen.Core.App.Configuration.SQL_MELLELIO_DataSource};Initial Catalog=Melrefen;User ID=melrefen;Password=melrefen;Enlist=false")
                cn.Open()
                For Each id In {" ", "M-42"}
                    Dim cmd As New SqlCommand("INSERT INTO TagInit2020 (MelrefenId, StationId, Status2020, TimeStamp) VALUES (@id, 'Init1', 'New', @ts)", cn)
                    cmd.Parameters.AddWithValue("@id", id)
                    cmd.Parameters.AddWithValue("@ts", Now)
                    cmd.ExecuteNonQuery()
                Next
                ' The blank row goes first, so it would arrive first had it been sent.
                CoreFixture.WaitFor(Function() got.Count > 0, 20)
                Assert.Equal("M-42", got.Single.MelrefenId)
                Assert.Equal("New", got.Single.Status2020)
                ' A shipping observation is sent on the worker's next pass (the idle wait, 15 s).
                Assert.True(stn.LogObservation_Shipping(New Observation With {.EPCData = "3034257BF400B7800004CB30", .StationName = "Init1", .ObservationTime = Now}))
                CoreFixture.WaitFor(Function() CInt(New SqlCommand("SELECT COUNT(*) FROM ObservationLog WHERE StationName = 'Init1'", cn).ExecuteScalar()) = 1, 30)
            End Using
        Finally
            RemoveHandler CoreCallbackHandler.TagInitializationEvent, onInit
            stn.ShutdownWithWait(10000)
        End Try
    End Sub
End Class
