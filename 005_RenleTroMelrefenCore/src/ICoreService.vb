' Duplex WCF contract for station clients, which must connect with an object implementing
' ICoreServiceEvents. AuthenticateStation takes an activation key, while most other operations
' take an AuthToken string. GetVersion, Subscribe and Unsubscribe take neither.
Imports DrabeVia.Melrefen.Messages.TagStructure
Imports System.ServiceModel
''' <summary>
''' Naming a CallbackContract means the binding must support duplex communication.
''' </summary>
<ServiceContract(CallbackContract:=GetType(ICoreServiceEvents))> _
Public Interface ICoreService
    <OperationContract()> _
    Sub Subscribe()

    <OperationContract()> _
    Sub Unsubscribe()

    <OperationContract()> _
    Function GetVersion() As String

    ''' <summary>
    ''' This is the only operation that takes an activation key rather than a token.
    ''' </summary>
    <OperationContract()> _
    Function AuthenticateStation(ByVal ActivationKey As String) As CoreAuthResponse

    <OperationContract()> _
    Sub StationLogOff(ByVal AuthToken As String)

    <OperationContract()> _
    Function SetStationStatus(ByVal AuthToken As String, ByVal Status As StationStatus) As CoreResponse

    <OperationContract()> _
    Function GetStationActivity(ByVal Authtoken As String, ByVal Station As String) As RFIDTagReadInfoResponse

    <OperationContract()> _
    Function GetAntennaMaster(ByVal Authtoken As String, ByVal AntennaId As Integer) As AntennaMaster

    <OperationContract()> _
    Function LogObservation(ByVal AuthToken As String, ByVal Obs As Observation) As CoreResponse

    <OperationContract()> _
    Function GetObservationByEPC(ByVal AuthToken As String, ByVal EPC As String) As ObservationLogListResponse

    ''' <summary>
    ''' The station name is passed separately from the AntennaMaster record.
    ''' </summary>
    <OperationContract()> _
    Function AntennaMaster_Upsert(ByVal AuthToken As String, ByVal StationName As String, ByVal AntennaMstr As AntennaMaster) As CoreResponse

    <OperationContract()> _
    Function AssetMaster_Upsert(ByVal AuthToken As String, ByVal _Asset As AssetMaster) As CoreResponse

End Interface
