Imports System.IO
Imports RenleTro.Melrefen.Core
Imports Xunit

Public Class ObservationStoreTests

    ''' <summary>
    ''' Every observation carries the same EPC, so the station name is the only label that tells
    ''' them apart in order checks.
    ''' </summary>
    Private Shared Function Obs(name As String) As Observation
        Return New Observation With {.ObservationTime = Date.Now, .StationName = name, .EPCData = "3034257BF7194E4000001A85"}
    End Function

    ''' <summary>Takes every stored observation out, oldest first, and gives their station names.</summary>
    Private Shared Function Drain(store As TagObservationStore) As String()
        Dim names As New List(Of String), id As Integer, o As Observation = Nothing
        ' PeekNext returns False once no ordinary observation is left; deleting the peeked id is
        ' what moves the loop on, and shipping observations are not returned here.
        While store.PeekNext(id, o)
            names.Add(o.StationName)
            store.Delete(id)
        End While
        Return names.ToArray()
    End Function

    <Fact>
    Public Sub ObservationsQueuedWhileCoreUnreachableAreKeptAcrossClientRestart()
        ' The client's own store folder (machine-wide); leftovers of earlier runs are cleared.
        ' The test's App.config points the "CoreService" endpoint where nothing listens.
        Dim dir = Path.Combine(CoreClientControl.GetCommonAppDataPath(), CoreClientConstants.ObsStoreDirName)
        ' Deleting the folder means the observations read at the end come only from this test.
        If Directory.Exists(dir) Then Directory.Delete(dir, True)

        Dim client As New CoreClientControl("CoreService", Nothing, "STATION-1")
        client.Start()
        Assert.True(client.LogObservation(Obs("first")))
        Assert.True(client.LogObservation(Obs("second")))
        ' Gives the client time to try the unreachable endpoint, so that it is known to be
        ' offline.
        Threading.Thread.Sleep(500)
        Assert.False(client.IsConnected())
        ' Logged while the worker waits, so only the shutdown can store it.
        Assert.True(client.LogObservation_Shipping(Obs("shipped")))
        Assert.True(client.ShutdownWithWait(10000))

        ' Restart: the new client recovers the store and, still offline, keeps it.
        client = New CoreClientControl("CoreService", Nothing, "STATION-1")
        client.Start()
        Threading.Thread.Sleep(1000)
        ' ShutdownWithWait returns True once the client has stopped within 10 s, before the store
        ' is opened directly below.
        Assert.True(client.ShutdownWithWait(10000))

        Dim store As New TagObservationStore(dir), id As Integer, o As Observation = Nothing
        Assert.Equal({"first", "second"}, Drain(store))
        Assert.True(store.PeekNextShipping(id, o))
        Assert.Equal("shipped", o.StationName)
    End Sub

    <Fact>
    Public Sub ObservationTypeCodeReadsBackAsItsType()
        For Each t As RFIDTagReadInfo.ObservationType In [Enum].GetValues(GetType(RFIDTagReadInfo.ObservationType))
            Dim info As New RFIDTagReadInfo With {.ObsType = t}
            ' Each enum value must survive the round trip through its code.
            info.SetObsType(info.ObsTypeAsCode)
            Assert.Equal(t, info.ObsType)
        Next
    End Sub

    <Fact>
    Public Sub StoreKeepsArrivalOrderAfterDeleteAndRestart()
        Dim dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim store As New TagObservationStore(dir)
        store.Add(Obs("A"))
        store.Add(Obs("B"))
        store.AddShipping(Obs("S"))
        Dim id As Integer, o As Observation = Nothing
        store.PeekNext(id, o)
        store.Delete(id)

        ' Reopening the folder must resume after B rather than start again at A, and C must land
        ' behind B.
        store = New TagObservationStore(dir)
        store.Add(Obs("C"))
        Assert.Equal({"B", "C"}, Drain(store))
        ' IsEmpty is True while S is still stored, so it counts only the ordinary queue.
        Assert.True(store.IsEmpty())
        Assert.True(store.PeekNextShipping(id, o))
        Assert.Equal("S", o.StationName)
        Directory.Delete(dir, True)
    End Sub
End Class
