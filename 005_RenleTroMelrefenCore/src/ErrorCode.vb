''' <summary>
''' Result codes serialized under the XML type name ErrorCode; Success is 0 and the rest count up
''' implicitly (SpacesOne_Tx_Error is 16), so inserting a member renumbers later ones, while Unknown
''' stays 255.
''' </summary>
<Serializable(), Xml.Serialization.XmlType(TypeName:="ErrorCode")> _
    Public Enum ErrorCode
    Success = 0
    NotAuthorized
    InvalidActivationKey
    InvalidStationNumber
    DatabaseError
    NotFound
    ItemDoesNotExist
    RecordExists
    LoadAlreadyOpened
    MultipleLocationsRecords
    LoadAlreadyCompleted
    LoadDoesNotExist
    SerialNumberNotInShipment
    ServerFault
    NoResponse
    BaseNotAuthorized
    SpacesOne_Tx_Error
    Unknown = 255
End Enum
