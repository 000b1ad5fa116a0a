Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports DrabeVia.Melrefen.TagStructure
Imports RenleTro.Logger
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.Threading

''' <summary>
''' Duplex proxy whose members only forward to the channel. Faults and communication exceptions
''' reach the caller unhandled.
''' </summary>
Public Class CoreUIClient
    Inherits DuplexClientBase(Of ICoreUIService)
    Implements ICoreUIService

    Public Sub New(callbackInstance As InstanceContext)
        MyBase.New(callbackInstance)
    End Sub

    Public Sub New(callbackInstance As InstanceContext, endpointConfigurationName As String)
        MyBase.New(callbackInstance, endpointConfigurationName)
    End Sub

    Public Sub New(callbackInstance As InstanceContext, endpointConfigurationName As String, remoteAddress As String)
        MyBase.New(callbackInstance, endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(callbackInstance As InstanceContext, endpointConfigurationName As String, remoteAddress As EndpointAddress)
        MyBase.New(callbackInstance, endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(callbackInstance As InstanceContext, binding As Channels.Binding, remoteAddress As EndpointAddress)
        MyBase.New(callbackInstance, binding, remoteAddress)
    End Sub

    Public Sub Subscribe() Implements ICoreUIService.Subscribe
        Channel.Subscribe()
    End Sub

    Public Sub Unsubscribe() Implements ICoreUIService.Unsubscribe
        Channel.Unsubscribe()
    End Sub

    ''' <summary>
    ''' Deletes a station from the stations table
    ''' </summary>
    ''' <param name="LineNumber">The line number of the station to delete</param>
    ''' <returns>Returns true if a station was deleted</returns>
    Public Function DeleteStation(ByVal LineNumber As String) As Boolean Implements ICoreUIService.DeleteStation
        Return Channel.DeleteStation(LineNumber)
    End Function

    Public Function GetAllStations() As System.Collections.Generic.List(Of StationInfo) Implements ICoreUIService.GetAllStations
        Return Channel.GetAllStations()
    End Function

    ''' <summary>
    ''' Returns a list of the state of each of the system services
    ''' </summary>
    Public Function GetServiceStatuses() As System.Collections.Generic.List(Of ServiceStatus) Implements ICoreUIService.GetServiceStatuses
        Return Channel.GetServiceStatuses()
    End Function

    ''' <summary>
    ''' Gets a list of all the station configuration entries stored in the configuration store
    ''' </summary>
    Public Function GetStationList() As System.Collections.Generic.List(Of StationMaster) Implements ICoreUIService.GetStationList
        Return Channel.GetStationList
    End Function

    Public Function GetAntennaMasterList(ByVal StationName As String) As System.Collections.Generic.List(Of AntennaMaster) Implements ICoreUIService.GetAntennaMasterList
        Return Channel.GetAntennaMasterList(StationName)
    End Function

    ''' <summary>
    ''' Gets the current version of the services
    ''' </summary>
    Public Function GetVersion() As String Implements ICoreUIService.GetVersion
        Return Channel.GetVersion
    End Function

    Public Function InsertStation(ByVal StnMaster As StationMaster) As Boolean Implements ICoreUIService.InsertStation
        Return Channel.InsertStation(StnMaster)
    End Function

    Public Function UpdateStation(ByVal StnMaster As StationMaster) As Boolean Implements ICoreUIService.UpdateStation
        Return Channel.UpdateStation(StnMaster)
    End Function

    Public Function UpdateStationList() As Boolean Implements ICoreUIService.UpdateStationList
        Return Channel.UpdateStationList
    End Function

    Public Function UpdateAntennaMaster(ByVal AntMstr As AntennaMaster) As Boolean Implements ICoreUIService.UpdateAntennaMaster
        Return Channel.UpdateAntennaMaster(AntMstr)
    End Function

    Public Function InsertAntennaMaster(ByVal AntMstr As AntennaMaster) As Boolean Implements ICoreUIService.InsertAntennaMaster
        Return Channel.InsertAntennaMaster(AntMstr)
    End Function

    Public Function DeleteAntennaMaster(ByVal StnName As String, ByVal AntId As Integer) As Boolean Implements ICoreUIService.DeleteAntennaMaster
        Return Channel.DeleteAntennaMaster(StnName, AntId)
    End Function

End Class

''' <summary>
''' The events are Shared, so listeners attach at type level and need no reference to the
''' handler instance held by the InstanceContext.
''' </summary>
Public Class CoreUICallbackHandler
    Implements ICoreUIServiceEvents

    Public Shared Event ServiceStateStateChanged As ServiceStateChangedDelegate
    Public Shared Event StationEvent As StationChangedDelegate

    Public Sub ServiceStateChanged(DBStatus As ServiceStatus) Implements ICoreUIServiceEvents.ServiceStateChanged
        RaiseEvent ServiceStateStateChanged(DBStatus)
    End Sub

    Public Sub StationChanged(ByVal EventType As StationEventType, StnInfo As StationInfo) Implements ICoreUIServiceEvents.StationChanged
        RaiseEvent StationEvent(EventType, StnInfo)
    End Sub

End Class

''' <summary>
''' Handles all the connection operations between the core service and the gui
''' </summary>
Public Class CoreUIClientControl
    Inherits ThreadManager

    Public Delegate Sub ConnectionStatusChangedDelegate(ByVal sender As Object, ByVal IsConnected As Boolean)

    ''' <summary>
    ''' Occurs when the connection status changes
    ''' </summary>
    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
    ''' <summary>
    ''' Used as the wait between heartbeats once a connection has been seen.
    ''' </summary>
    Const CONNECT_TIMEOUT As Integer = 15000
    Const RECONNECT_TIMER_DEFAULT As Integer = 5000
    Const RECONNECT_TIMER_SLOW As Integer = 3600000
    Const RECONNECT_TIMER_DAILY As Integer = 86400000

    Private Name4Configuration As String = "CoreUICData"

    'Reconnect configuration variables
    Dim _ReconnectTime As Integer = RECONNECT_TIMER_DEFAULT
    ''' <summary>
    ''' Disconnect sets this event. The thread loop then replaces the client, because a closed
    ''' or aborted proxy cannot be reopened.
    ''' </summary>
    Dim _ReconnectEvent As New System.Threading.ManualResetEvent(False)
    Dim _DisconnectEvent As System.Threading.ManualResetEvent
    Dim _ForceReconnectEvent As System.Threading.ManualResetEvent
    'This stuff is used for the duplex channel
    Dim _CallbackInstance As InstanceContext
    Dim _uriBaseAddresses As Uri
    Dim _Client As CoreUIClient

    Dim _ConnectedTo As String
    Dim _ReaderCfg As StationMaster
    Dim _ErrCode As ErrorCode = ErrorCode.Success
    Dim _ErrMsg As String = ""
    Dim _CurrentUpTime As DateTime
    Dim _lastError As DateTime

    ''' <summary>
    ''' Returns the name of the client instance
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "CoreUIClient"
        End Get
    End Property

    ''' <summary>
    ''' A client that has been created but not yet used is still in the Created state, so it
    ''' reports false here.
    ''' </summary>
    Public ReadOnly Property IsConnected As Boolean
        Get
            Return (_Client IsNot Nothing AndAlso _Client.State = ServiceModel.CommunicationState.Opened)
        End Get
    End Property

    ''' <summary>
    ''' Only builds the proxy; nothing is opened here. The first Subscribe call in the thread
    ''' loop opens the channel. EndPointName must name a configured endpoint.
    ''' </summary>
    Public Sub New(ByVal EndPointName As String)
        Name4Configuration = EndPointName

        _DisconnectEvent = New System.Threading.ManualResetEvent(False)
        _ForceReconnectEvent = New System.Threading.ManualResetEvent(False)
        _CallbackInstance = New InstanceContext(New CoreUICallbackHandler())
        _Client = New CoreUIClient(_CallbackInstance, Name4Configuration)
    End Sub

    Protected Sub Connect()
    End Sub

    ''' <summary>
    ''' Returns an empty list both when disconnected and on any exception, so an empty result
    ''' does not prove there are no stations.
    ''' </summary>
    Public Function GetAllStations() As System.Collections.Generic.List(Of StationInfo)
        Try
            If IsConnected Then
                Return _Client.GetAllStations
            End If
        Catch ex As Exception
        End Try
        Return New Generic.List(Of StationInfo)
    End Function

    ''' <summary>
    ''' Failures are swallowed, and the caller gets no indication that the update was not sent.
    ''' </summary>
    Public Sub UpdateStationList()
        Try
            If IsConnected Then
                _Client.UpdateStationList()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetAllStations, this returns Nothing when disconnected or when the call fails, so
    ''' callers must check for Nothing.
    ''' </summary>
    Public Function GetServiceStatuses() As System.Collections.Generic.List(Of ServiceStatus)
        Try
            If IsConnected Then
                Return _Client.GetServiceStatuses()
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Connection loop. It connects, watches the state, sends a heartbeat, and rebuilds the
    ''' client after every disconnect until shutdown.
    ''' </summary>
    Protected Overrides Sub ThreadMain()
        _CurrentUpTime = Date.Now

        _lastError = Date.Now.Subtract(New TimeSpan(0, 0, 10))

        Dim objs(2) As System.Threading.WaitHandle
        Dim IsExit As Boolean = False
        Dim bActive As Boolean = False
        ' Wait between passes while disconnected. It becomes CONNECT_TIMEOUT once a connection
        ' is seen and stays there for the rest of this run.
        Dim ReadRate As Integer = RECONNECT_TIMER_DEFAULT
        Dim Timer As System.Diagnostics.Stopwatch = New Stopwatch
        'Assign the reconnect time, this will assign it every time the thread starts up
        _ReconnectTime = 1

        'Assign the wait handles for the thread loop
        objs(0) = _ForceReconnectEvent 'handles a forced reconnect
        ' WaitAny returns the lowest signalled index, and the Case values below are these
        ' indices, so reordering objs changes which branch runs.
        objs(1) = _ReconnectEvent 'handles a reconnect request
        objs(2) = ShutdownEvent 'handles when the thread is shutting down

        'Start the reconnect timer
        Timer.Start()

        Do
            Try

                ' Even when not signalled, this pauses each pass for up to 100 ms.
                If ShutdownEvent.WaitOne(100, False) Then
                    IsExit = True
                    GoTo HaveExited
                End If

                ' Disconnect sets _ReconnectEvent itself, so Reset must come after it.
                ' Otherwise the event stays set and a fresh client is built on every pass.
                If _ReconnectEvent.WaitOne(0, False) Then
                    Disconnect()
                    _ReconnectEvent.Reset()

                    RaiseEvent ConnectionStatusChanged(Me, False)

                    'Recreate the client before reconnecting
                    _Client = New CoreUIClient(_CallbackInstance, Name4Configuration)

                    'Reset the reconnect timer
                    Timer = Stopwatch.StartNew
                End If

                ' After a failed attempt, the disconnect path rebuilds the client, so the
                ' retry cadence is roughly ReadRate plus 100 ms. That is about 5100 ms before
                ' the first connection and about 15100 ms after it.
                If IsConnected = False Then
                    'If we were previously connected, fire a false connection event
                    If bActive = True Then
                        Timer = Stopwatch.StartNew
                        RaiseEvent ConnectionStatusChanged(Me, False)
                        bActive = False
                    End If

                    'Try to connect if were not connected
                    If Timer.ElapsedMilliseconds > _ReconnectTime Then
                        ' Stops and zeroes the timer. On success it stays stopped until a drop
                        ' restarts it.
                        Timer.Reset()
                        If Connect2Core() = False Then
                            Timer = Stopwatch.StartNew
                        Else
                            bActive = True
                            RaiseEvent ConnectionStatusChanged(Me, True)
                        End If


                    End If
                Else
                    'The connection is up, we just need a gentle heartbeat
                    ReadRate = CONNECT_TIMEOUT
                End If

                'Wait for a signal or the heartbeat interval
                Select Case System.Threading.WaitHandle.WaitAny(objs, ReadRate, False)
                    Case 0 'a reconnect was forced
                        'Do Nothing, we have already looped
                    Case 1 'a reconnect was requested, do nothing
                    ' A failed heartbeat is caught and logged below. The next pass then
                    ' rechecks IsConnected, which lets a dropped channel be noticed.
                    Case System.Threading.WaitHandle.WaitTimeout
                        If IsConnected Then
                            _Client.GetVersion()
                        End If
                End Select
            Catch ex As Exception
                AppLogger.LogMsg(LogLevel.Warning, "CashBoxClientControl Exception: {0}", ex)
            End Try

        Loop While IsExit = False
' Reached only on shutdown. Disconnect leaves _ReconnectEvent set, so a later run of the thread
' first builds a new client.
HaveExited:
        Disconnect()


    End Sub

    ''' <summary>
    ''' Subscribe is the first call on the proxy and opens the channel implicitly. On failure,
    ''' Disconnect discards the client and signals the loop to build a new one.
    ''' </summary>
    Private Function Connect2Core() As Boolean
        Try

            _Client.Subscribe()

            Return True
        Catch ex As Exception
            'Disconnect, because something went very wrong
            Disconnect()

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Close throws on a faulted channel, so a faulted channel is aborted instead. Either way
    ''' the client is set to Nothing and _ReconnectEvent is set.
    ''' </summary>
    Private Sub Disconnect()
        Try
            If _Client IsNot Nothing Then
                If _Client.State <> ServiceModel.CommunicationState.Faulted Then
                    'If we are online, unsubscribe before closing the connection
                    If IsConnected = True Then
                        _Client.Unsubscribe()
                    End If

                    _Client.Close()
                Else
                    _Client.Abort()
                End If

            End If
        Catch
            'If there is an error, abort the connection (Mono's Abort may connect again and throw)
            Try
                _Client.Abort()
            Catch
            End Try
        Finally
            _Client = Nothing
        End Try

        'Signal the thread loop to recreate the client
        _ReconnectEvent.Set()
    End Sub
End Class

''' <summary>
''' Reply that carries only the shared time and error fields.
''' </summary>
<Serializable(), CLSCompliant(False)>
<DataContract()>
<DebuggerDisplay("{ToString(),nq}")>
Public Class CoreResponse
    Inherits CoreMessage

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub

    Public Overrides Function ToString() As String
        Return $"[Error={ErrCode.ToString}] {ErrMsg}"
    End Function
End Class
