' Exposes station, antenna and database-status operations to UI clients over a WCF duplex
' contract, and pushes server-side changes back to them. Clients register their callback channel
' with Subscribe; the channels live in one shared list guarded by SyncLock. A static constructor
' hooks SystemManager's station and database-connection events, and each event is fanned out to
' every registered channel. A channel whose call throws is collected during the loop and removed
' only after the loop and lock end. The data operations hand straight through to SystemManager or
' DrabeViaCoreService.
Imports System.ServiceModel
Imports RenleTro.Logger
Imports RenleTro.Melrefen.Core
Imports System.Data.SqlClient

Public Class DrabeViaCoreUIService
    Implements ICoreUIService

    ''' <summary>
    ''' Shared by every instance of the service, so a client subscribed through one instance still
    ''' receives events raised while another instance handles calls; every read and write locks on
    ''' this list.
    ''' </summary>
    Private Shared Callbacks As List(Of ICoreUIServiceEvents) = New List(Of ICoreUIServiceEvents)

    ''' <summary>
    ''' Runs once before the class is first used, so each SystemManager event gets exactly one
    ''' handler however many service instances are created.
    ''' </summary>
    Shared Sub New()
    AddHandler SystemManager.StationChanged, AddressOf StationChanged
    AddHandler SystemManager.DatabaseConnectionStateChanged, AddressOf DatabaseConnectionStateChanged
    End Sub
    Private Shared Sub StationChanged(ByVal eventType As StationEventType, ByVal station As StationInfo)
        Dim deadCallbacks As List(Of ICoreUIServiceEvents)

        ' If the Crypto.Validate check on this fixed string fails, the event is dropped and no
        ' client is notified.
        If Not Crypto.Validate("B46987AEE74BED96342F8D431623657414150D7C9D7DFD52EC443E7E9984F055A45BD2CB92A6C4B9;1;1;2E3BDDA40EF4B8275A84F231AE3F40F272BC0C17DFE1EABCEF9F89DAFF70CFF7") Then
        Exit Sub
        End If

        deadCallbacks = New List(Of ICoreUIServiceEvents)
        ' The lock is held while each client is called, so Subscribe and Unsubscribe calls wait
        ' until the whole fan-out finishes.
        SyncLock (Callbacks)
            For Each callback As ICoreUIServiceEvents In Callbacks
                Try
                    callback.StationChanged(eventType, station)
                Catch tex As System.ServiceModel.CommunicationException
                    ' Any exception marks the channel as dead, whether it is a communication
                    ' failure (logged as Info) or something unexpected (logged as CriticalError);
                    ' either way the channel is not tried again.
                    deadCallbacks.Add(callback)
                    AppLogger.LogMsg(LogLevel.Info, "UI-Service unable to send station changed event to client. Error: " & tex.Message & tex.StackTrace)
                Catch ex As Exception
                    deadCallbacks.Add(callback)
                    AppLogger.LogMsg(LogLevel.CriticalError, "UI-Service failed to send station changed event. Unexpected error: {0}", ex.ToString)
                End Try
            Next
        End SyncLock
        ' Removal happens here, after the For Each ends, because removing from Callbacks while
        ' enumerating it would throw InvalidOperationException.
        RemoveDeadCallbacks(deadCallbacks)
    End Sub

    Private Shared Sub DatabaseConnectionStateChanged(ByVal status As ServiceStatus)

        ' The check runs before anything is sent or logged, so a failed check leaves no trace of
        ' the status change.
        If Not Crypto.Validate("B199788767059DDF519AF07D5BB7FA0800C32F71582A96962EEF9AEC88BF2702404107493F1507CC;1;1;DBF2F7CFCBB1B0E51FF9888045557298A31202A2CFCCAC747433A27F0B2A6596") Then
            Exit Sub
        End If

        Dim deadCallbacks As List(Of ICoreUIServiceEvents)
        deadCallbacks = New List(Of ICoreUIServiceEvents)
        SyncLock (Callbacks)
            For Each callback As ICoreUIServiceEvents In Callbacks
                ' Logged once per subscriber, so three clients produce three identical lines for
                ' one status change.
                AppLogger.LogMsg(LogLevel.Info, "UI-Service is sending data service {0} state change {1}. IsOpen: {2}", status.ServiceName, status.state.ToString, status.IsOpen.ToString)
                Try
                    callback.ServiceStateChanged(status)
                Catch tex As System.ServiceModel.CommunicationException
                    deadCallbacks.Add(callback)
                    AppLogger.LogMsg(LogLevel.Info, "Unable to send data service state. Error: {0} {1}", tex.Message, tex.StackTrace)
                Catch ex As Exception
                    deadCallbacks.Add(callback)
                    AppLogger.LogMsg(LogLevel.CriticalError, "UI failed to receive data service state change. Unexpected error: {0}", ex.ToString)
                End Try
            Next
        End SyncLock
        ' Same deferred removal as StationChanged, for the same enumeration reason.
        RemoveDeadCallbacks(deadCallbacks)

    End Sub
    Public Function GetVersion() As String Implements ICoreUIService.GetVersion
        Return My.Application.Info.Version.ToString
    End Function
    Public Sub Subscribe() Implements ICoreUIService.Subscribe
        ' OperationContext.Current is set only while a service call is running, so this captures
        ' the calling client's own duplex channel.
        AddCallback(OperationContext.Current.GetCallbackChannel(Of ICoreUIServiceEvents))
    End Sub

    Public Sub Unsubscribe() Implements ICoreUIService.Unsubscribe
        ' Must be called from the same client session as Subscribe, so that the channel obtained
        ' here matches the one stored in the list.
        RemoveCallback(OperationContext.Current.GetCallbackChannel(Of ICoreUIServiceEvents))
    End Sub
    Public Function GetAllStations() As List(Of StationInfo) Implements ICoreUIService.GetAllStations
        Return SystemManager.GetAllStations
    End Function
    Public Function UpdateStationList() As Boolean Implements ICoreUIService.UpdateStationList
        Return SystemManager.UpdateStationList()
    End Function

    Public Function GetServiceStatuses() As List(Of ServiceStatus) Implements ICoreUIService.GetServiceStatuses
        Return SystemManager.GetDatabaseStatus() 'list of all database status
    End Function

    Public Function GetStationList() As List(Of StationMaster) Implements ICoreUIService.GetStationList
        Dim result As List(Of StationMaster) = Nothing

        ' The failure flag wins over the output: if the call returns False, any partly filled list
        ' is discarded and the client receives Nothing rather than an empty list.
        If Not DrabeViaCoreService.GetStationList(result) Then
            result = Nothing
        End If
        Return result
    End Function

    Public Function InsertStation(ByVal StnMaster As StationMaster) As Boolean Implements ICoreUIService.InsertStation
        Return DrabeViaCoreService.InsertStation(StnMaster)
    End Function

    Public Function UpdateStation(ByVal StnMaster As StationMaster) As Boolean Implements ICoreUIService.UpdateStation
        Return DrabeViaCoreService.UpdateStation(StnMaster)
    End Function

    Public Function DeleteStation(ByVal LineNumber As String) As Boolean Implements ICoreUIService.DeleteStation
        Return DrabeViaCoreService.DeleteStation(LineNumber)
    End Function

    Public Function GetAntennaMasterList(ByVal StationName As String) As List(Of AntennaMaster) Implements ICoreUIService.GetAntennaMasterList
        Dim antMstrList As List(Of AntennaMaster) = Nothing

        ' As with GetStationList, a False result sends Nothing to the client regardless of what
        ' was written into antMstrList.
        If Not DrabeViaCoreService.GetAntennaMasterList(StationName, antMstrList) Then
            antMstrList = Nothing
        End If

        Return antMstrList
    End Function

    Public Function UpdateAntennaMaster(ByVal AntMstr As AntennaMaster) As Boolean Implements ICoreUIService.UpdateAntennaMaster
        Return DrabeViaCoreService.UpdateAntennaMaster(AntMstr)
    End Function

    Public Function InsertAntennaMaster(ByVal AntMstr As AntennaMaster) As Boolean Implements ICoreUIService.InsertAntennaMaster
        Return DrabeViaCoreService.InsertAntennaMaster(AntMstr)
    End Function


    Public Function DeleteAntennaMaster(ByVal StnName As String, ByVal AntId As Integer) As Boolean Implements ICoreUIService.DeleteAntennaMaster
        Return DrabeViaCoreService.DeleteAntennaMaster(StnName, AntId)
    End Function

    Private Sub AddCallback(ByVal e As ICoreUIServiceEvents)

        SyncLock (Callbacks)
            ' A client that subscribes twice is listed once.
            If e IsNot Nothing AndAlso Not Callbacks.Contains(e) Then Callbacks.Add(e)
        End SyncLock
    End Sub

    Private Shared Sub RemoveCallback(ByVal e As ICoreUIServiceEvents)

        SyncLock (Callbacks)
            Try
                ' Each client is listed once, so one Unsubscribe takes it out.
                Callbacks.Remove(e)
            Catch eex As Exception
            End Try
        End SyncLock
    End Sub

    Private Shared Sub RemoveDeadCallbacks(ByVal dead As List(Of ICoreUIServiceEvents))

        ' When every send succeeded there is nothing to remove, so the list is not locked again.
        If dead.Count > 0 Then
            For Each e As ICoreUIServiceEvents In dead
                Try
                    ' Each removal takes the lock separately; this is safe because the caller has
                    ' already released it.
                    RemoveCallback(e)
                Catch ex As Exception

                End Try
            Next
            dead.Clear()
        End If
    End Sub

End Class
