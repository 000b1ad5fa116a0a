Imports RenleTro.Melrefen.Core
Imports Xunit

''' <summary>
''' All tests share the one CoreFixture of the "Core" collection, so xUnit runs them one at a time
''' against the same database and service; each test uses its own station names so rows of one do
''' not affect another.
''' </summary>
<Collection("Core")>
Public Class CoreServiceTests
    Private ReadOnly F As CoreFixture
    Private Const EPC = "3034257BF400B7800004CB2F"

    Public Sub New(f As CoreFixture)
        Me.F = f
    End Sub

    <Fact>
    Public Sub StationLogsOnLogsObservationsAndLogsOff()
        Assert.True(F.Admin.InsertStation(New StationMaster With {.Name = "Dock1", .StationType = "Portal", .ActivationKey = "dock1-key"}))
        Dim stn = F.Station
        ' An unknown key gets InvalidActivationKey instead of a token, while the matching key
        ' returns a token and the station type stored at insert.
        Assert.Equal(ErrorCode.InvalidActivationKey, stn.AuthenticateStation("unknown-key").ErrCode)
        Dim auth = stn.AuthenticateStation("dock1-key")
        Assert.Equal("Portal", auth.StationType)
        Assert.False(stn.LogObservation(auth.AuthToken, New Observation With {.EPCData = EPC, .StationName = "Dock1", .Antenna = 2, .ObservationTime = Now}).IsError)
        Dim obs = stn.GetObservationByEPC(auth.AuthToken, EPC)
        Assert.Equal(2, obs.ObservationList.Single.Antenna)
        Assert.False(stn.SetStationStatus(auth.AuthToken, New StationStatus(TimeSpan.Zero, True, True)).IsError)
        ' Logging off voids the token, so the next call with it is answered NotAuthorized.
        stn.StationLogOff(auth.AuthToken)
        Assert.Equal(ErrorCode.NotAuthorized, stn.SetStationStatus(auth.AuthToken, New StationStatus).ErrCode)
    End Sub

    <Fact>
    Public Sub AdminEditsStationsAndAntennas()
        Dim admin = F.Admin
        Assert.True(admin.InsertStation(New StationMaster With {.Name = "Gate2", .Description = "first"}))
        ' UpdateStation finds the row by Name, so the new description replaces the old one rather
        ' than adding a second Gate2.
        Assert.True(admin.UpdateStation(New StationMaster With {.Name = "Gate2", .Description = "second"}))
        Assert.Equal("second", admin.GetStationList.Single(Function(s) s.Name = "Gate2").Description)
        Assert.True(admin.InsertAntennaMaster(New AntennaMaster With {.StationName = "Gate2", .AntennaID = 1, .TxPower = 30.5}))
        Assert.True(admin.UpdateAntennaMaster(New AntennaMaster With {.StationName = "Gate2", .AntennaID = 1, .TxPower = 20, .Enabled = True}))
        Assert.True(admin.GetAntennaMasterList("Gate2").Single.Enabled)
        Assert.True(admin.DeleteAntennaMaster("Gate2", 1))
        Assert.Empty(admin.GetAntennaMasterList("Gate2"))
        Assert.True(admin.DeleteStation("Gate2"))
        Assert.DoesNotContain(admin.GetStationList, Function(s) s.Name = "Gate2")
        Assert.Contains(admin.GetServiceStatuses, Function(s) s.ServiceName = "Melrefen" AndAlso s.IsOpen)
    End Sub

    <Fact>
    Public Sub StationManagerPicksUpNewStationAndIdlesIt()
        Dim admin = F.Admin
        Assert.True(admin.InsertStation(New StationMaster With {.Name = "Bay3", .ActivationKey = "bay3-key"}))
        ' Bay3 shows in GetAllStations only once the service has reloaded its list, so the test
        ' polls for up to 20 seconds.
        admin.UpdateStationList()
        Dim bay3 = Function() admin.GetAllStations.FirstOrDefault(Function(s) s.StnMaster.Name = "Bay3")
        CoreFixture.WaitFor(Function() bay3() IsNot Nothing, 20)
        Dim stn = F.Station, auth = stn.AuthenticateStation("bay3-key")
        ' Authenticating brings Bay3 online; with no further calls from the station, the service
        ' must take it offline within 90 seconds and then reject its token.
        CoreFixture.WaitFor(Function() bay3().IsOnLine, 5)
        CoreFixture.WaitFor(Function() Not bay3().IsOnLine, 90)
        Assert.Equal(ErrorCode.NotAuthorized, stn.SetStationStatus(auth.AuthToken, New StationStatus).ErrCode)
    End Sub

    <Fact>
    Public Sub SettingsFileKeepsTheDatabasePasswordEncrypted()
        ' The written file must not hold the password as plain element text, yet a fresh AppConfig
        ' loaded from it gets the plain value back.
        DrabeVia.Melrefen.Core.App.Configuration.Write()
        Dim file = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "DrabeVia", "Melrefen", "AppConfig.xml")
        Assert.DoesNotContain("<SQL_MELLELIO_Password>melrefen<", IO.File.ReadAllText(file))
        Dim back As New DrabeVia.Melrefen.Core.AppConfig
        back.Initialize()
        Assert.Equal("melrefen", back.SQL_MELLELIO_Password)
    End Sub
End Class
