' UI-facing duplex contract for listing, inserting, updating and deleting stations and antenna
' masters, and for reading service statuses. Unlike ICoreService, no operation here takes an auth
' token. Clients receive StationChanged and ServiceStateChanged callbacks through
' ICoreUIServiceEvents.
Imports System.ServiceModel
Imports System.Collections.Generic

''' <summary>
''' The binding must be duplex because ICoreUIServiceEvents is named as the callback contract.
''' </summary>
<ServiceContract(CallbackContract:=GetType(ICoreUIServiceEvents))> _
Public Interface ICoreUIService
    <OperationContract()> _
    Function GetVersion() As String

    <OperationContract()> _
    Sub Subscribe()

    <OperationContract()> _
    Sub Unsubscribe()

    <OperationContract()> _
    Function GetAllStations() As List(Of StationInfo)

    <OperationContract()> _
    Function UpdateStationList() As Boolean

    <OperationContract()> _
    Function GetServiceStatuses() As List(Of ServiceStatus)

    <OperationContract()> _
    Function GetStationList() As List(Of StationMaster)

    <OperationContract()> _
    Function UpdateStation(ByVal StnMaster As StationMaster) As Boolean

    <OperationContract()> _
    Function InsertStation(ByVal StnMaster As StationMaster) As Boolean

    ''' <summary>
    ''' Deletion is keyed by a LineNumber string, while update and insert take a whole
    ''' StationMaster.
    ''' </summary>
    <OperationContract()> _
    Function DeleteStation(ByVal LineNumber As String) As Boolean

    <OperationContract()> _
    Function GetAntennaMasterList(ByVal StationName As String) As List(Of AntennaMaster)

    <OperationContract()> _
    Function UpdateAntennaMaster(ByVal AntMaster As AntennaMaster) As Boolean

    <OperationContract()> _
    Function InsertAntennaMaster(ByVal AntMaster As AntennaMaster) As Boolean

    ''' <summary>
    ''' An antenna is identified by its station name together with its antenna id.
    ''' </summary>
    <OperationContract()> _
    Function DeleteAntennaMaster(ByVal StationName As String, ByVal AntID As Integer) As Boolean

End Interface

''' <summary>
''' Sent as the first argument of StationChanged to tell the client what happened to the station.
''' </summary>
Public Enum StationEventType
    Added
    ConnectionStatusChanged
    Modified
    Removed
    StatusChanged
    ErrorStateChanged
End Enum

''' <summary>
''' No ServiceContract attribute is needed here because ICoreUIService names this interface as its
''' callback contract. Both operations are one-way.
''' </summary>
Public Interface ICoreUIServiceEvents
    <OperationContract(IsOneWay:=True)>
    Sub StationChanged(ByVal EventType As StationEventType, ByVal StnInfo As StationInfo)

    <OperationContract(IsOneWay:=True)>
    Sub ServiceStateChanged(ByVal DBStatus As ServiceStatus)

End Interface
