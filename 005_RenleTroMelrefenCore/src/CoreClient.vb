' Connects a station to the core WCF service over a duplex channel. CoreClient forwards each
' ICoreService call unchanged to the Channel of its DuplexClientBase. CoreCallbackHandler is
' supplied through the InstanceContext, receives the server's callbacks and re-raises them as
' Shared events. Because the events are Shared, code subscribes once on the type and hears
' callbacks from every handler instance. Those subscribers stay referenced until they are removed.
Imports System.ServiceModel
Imports RenleTro.Melrefen.TagStructure

Public Class CoreCallbackHandler
    Implements ICoreServiceEvents

    ''' <summary>
    ''' The body is empty: the callback contract requires the member, and nothing happens when it
    ''' arrives.
    ''' </summary>
    Public Sub placeholder() Implements ICoreServiceEvents.placeholder

    End Sub
    ''' <summary>
    ''' These events are Shared, so listeners attach with AddHandler on the class itself rather than
    ''' on the instance wrapped by the InstanceContext.
    ''' </summary>
    Public Shared Event RFIDTagReadEvent As RFIDTagReadDelegate
    Public Shared Event TagInitializationEvent As TagInitializationDelegate


    Public Sub New()
    End Sub

    Public Sub RFIDTagRead(ByVal RFIDTagRead_Info As RFIDTagReadInfo) _
        Implements ICoreServiceEvents.RFIDTagRead
        ' Listeners run first, synchronously on the callback thread. RaiseEvent with no listeners
        ' does nothing, and a listener that throws stops the log line below from being written.
        RaiseEvent RFIDTagReadEvent(RFIDTagRead_Info)
        Logger.AppLogger.LogMsg(Logger.LogLevel.Information,
                                "Core Callback Event: [RFIDTagRead] [{0}]", RFIDTagRead_Info.EPCData)
    End Sub

    Public Sub Tag_Initialization(ByVal TI As TagInit2020) Implements ICoreServiceEvents.Tag_Initialization
        ' Follows the same order as RFIDTagRead: notify listeners, then log MelrefenId, which
        ' requires TI to be non-null.
        RaiseEvent TagInitializationEvent(TI)
        Logger.AppLogger.LogMsg(Logger.LogLevel.Information,
                                "Core Callback Event: [Tag_Initialization] [{0}]", TI.MelrefenId)
    End Sub

End Class

'Client base class
Public Class CoreClient
    Inherits DuplexClientBase(Of ICoreService)
    Implements ICoreService

    ''' <summary>
    ''' Each constructor passes its arguments straight to DuplexClientBase. The InstanceContext must
    ''' wrap the object that receives server calls, such as a CoreCallbackHandler.
    ''' </summary>
    Public Sub New(ByVal callbackInstance As InstanceContext)
        MyBase.New(callbackInstance)
    End Sub

    Public Sub New(ByVal callbackInstance As InstanceContext, ByVal endpointConfigurationName As String)
        MyBase.New(callbackInstance, endpointConfigurationName)
    End Sub

    Public Sub New(ByVal callbackInstance As InstanceContext, ByVal endpointConfigurationName As String,
                   ByVal remoteAddress As String)
        MyBase.New(callbackInstance, endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal callbackInstance As InstanceContext, ByVal endpointConfigurationName As String,
                   ByVal remoteAddress As EndpointAddress)
        MyBase.New(callbackInstance, endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal callbackInstance As InstanceContext, ByVal binding As Channels.Binding,
                   ByVal remoteAddress As EndpointAddress)
        MyBase.New(callbackInstance, binding, remoteAddress)
    End Sub

    ''' <summary>
    ''' Each method below is a one-line pass-through to Channel, so service faults and timeouts
    ''' surface here unchanged as exceptions.
    ''' </summary>
    Public Sub Subscribe() Implements ICoreService.Subscribe
        Channel.Subscribe()
    End Sub

    Public Sub Unsubscribe() Implements ICoreService.Unsubscribe
        Channel.Unsubscribe()
    End Sub

    Public Function GetVersion() As String Implements ICoreService.GetVersion
        Return Channel.GetVersion
    End Function
    ''' <summary>
    ''' The AuthToken in the returned CoreAuthResponse is the kind of value the later methods take
    ''' as their AuthToken argument. Check IsError before using it.
    ''' </summary>
    Public Function AuthenticateStation(ByVal ActivationKey As String) As CoreAuthResponse _
        Implements ICoreService.AuthenticateStation
        Return Channel.AuthenticateStation(ActivationKey)
    End Function

    Public Sub StationLogOff(ByVal AuthToken As String) Implements ICoreService.StationLogOff
        Channel.StationLogOff(AuthToken)
    End Sub

    Public Function SetStationStatus(ByVal AuthToken As String, ByVal Status As StationStatus) As CoreResponse _
        Implements ICoreService.SetStationStatus
        Return Channel.SetStationStatus(AuthToken, Status)
    End Function

    Public Function GetStationActivity(ByVal AuthToken As String, ByVal Station As String) As RFIDTagReadInfoResponse _
        Implements ICoreService.GetStationActivity
        Return Channel.GetStationActivity(AuthToken, Station)
    End Function

    Public Function GetAntennaMaster(ByVal AuthToken As String, ByVal Antenna As Integer) As AntennaMaster _
                                    Implements ICoreService.GetAntennaMaster
        Return Channel.GetAntennaMaster(AuthToken, Antenna)
    End Function
    Public Function AntennaMaster_Upsert(ByVal AuthToken As String, ByVal StationName As String,
                                         ByVal AntennaMstr As AntennaMaster) As CoreResponse _
                                         Implements ICoreService.AntennaMaster_Upsert
        Return Channel.AntennaMaster_Upsert(AuthToken, StationName, AntennaMstr)
    End Function

    Public Function LogObservation(ByVal AuthToken As String, ByVal Obs As Observation) As CoreResponse _
        Implements ICoreService.LogObservation
        Return Channel.LogObservation(AuthToken, Obs)
    End Function

    Public Function GetObservationByEPC(ByVal AuthToken As String, ByVal EPC As String) As ObservationLogListResponse _
        Implements ICoreService.GetObservationByEPC
        Return Channel.GetObservationByEPC(AuthToken, EPC)
    End Function

    '----------------------------------------------------------------------------------------
    'Asset Master 
    '----------------------------------------------------------------------------------------
    Public Function AssetMaster_Upsert(ByVal AuthToken As String, ByVal _Asset As AssetMaster) As CoreResponse _
                                       Implements ICoreService.AssetMaster_Upsert
        ' Sends the whole AssetMaster, and one built with the default constructor still carries
        ' RecordId -1.
        Return Channel.AssetMaster_Upsert(AuthToken, _Asset)
    End Function

End Class
