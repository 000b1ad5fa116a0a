' Models a single RFID tag observation for transport over data contracts and XML, and a response
' message that carries a list of such observations. The raw EPC hex string (mEPCData) and the
' parsed encoding (mTagId) are two views of one tag. The EPCData and TagId setters keep them in
' step, and TagAsString, SGTIN96Tag and XmlTagId read from whichever one is set. Observation types
' convert between the enum and short text codes through SetObsType and ObservationTypeToCode.
' RFIDTagReadInfoResponse wraps the list and treats a missing list as zero reads.
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports RenleTro.RFID.EPCglobal.TDS
Imports DrabeVia.Melrefen.TagStructure


<DataContract>
<Serializable>
Partial Public Class RFIDTagReadInfo

    <DataMember(IsRequired:=True, Order:=0)> Public ObservationTime As Date 'UTC Date

    'The EPC Tag value, the basic unique identifier
    <DataMember(IsRequired:=True, Order:=1)> Public Property EPCData As String
        Get
            Return mEPCData
        End Get
        Set
            ' TagId is cleared first so that a failed parse leaves no stale encoding. mEPCData is
            ' assigned after the parse, so it keeps Value exactly as given even if the TagId
            ' setter wrote the parsed hex into it.
            If Not String.IsNullOrEmpty(Value) Then
                TagId = Nothing
                EPCEncodingFactory.TryParse(Value, TagId)
                mEPCData = Value
            Else
                'Silently ignore empty hex strings
                mEPCData = Nothing
                ' The encoding is cleared as well, so an empty input never leaves an old parsed
                ' tag alongside a missing hex string.
                mTagId = Nothing
            End If
        End Set
    End Property

    Protected mEPCData As String
    'Note: EPCglobal Library does NOT support XML Serialization
    Protected mTagId As EPCEncoding
    <XmlIgnore> Public Property TagId As EPCEncoding
        Get
            Return mTagId
        End Get
        Set
            ' Assigning an encoding rewrites the hex string from it, so the two fields never
            ' describe different tags. Assigning Nothing clears both.
            If Value IsNot Nothing Then
                mTagId = Value
                mEPCData = mTagId.GetHexStringFull
            Else
                mTagId = Nothing
                mEPCData = Nothing
            End If
        End Set
    End Property

    'Extract Fields From Tag
    <XmlIgnore> Public ReadOnly Property SGTIN96Tag As SGTIN96
        Get
            ' Returns Nothing when no tag is parsed or when the parsed tag is some other encoding.
            Return TryCast(TagId, SGTIN96)
        End Get
    End Property

    'Note: EPCGlobal Library does not support XML Serialization, needs to be serialized as a string
    'The XML format used is "TagId" & EPCEncodingFactory.ToString()
    <XmlElement("TagId")>
    Protected Property XmlTagId As String
        Get
            ' On write, the XML element "TagId" holds the encoding's ToString form. On read, that
            ' text is parsed back into mTagId only, and mEPCData is left as it was.
            Return mTagId.ToString
        End Get
        Set
            mTagId = Nothing
            EPCEncodingFactory.TryParse(Value, mTagId)
        End Set
    End Property

    Public ReadOnly Property TagAsString() As String
        Get
            ' Prefers the tag URI of the parsed encoding. If the hex could not be parsed, it falls
            ' back to the raw hex string, and it gives Nothing when neither is set.
            If mTagId IsNot Nothing Then
                Return mTagId.GetTagUriString
            Else
                Return mEPCData
            End If
        End Get
    End Property

    <XmlIgnore> Public ReadOnly Property GTINVal As ULong
        Get
            Return 0
        End Get
    End Property

    'Optional EPC Tag Identification Material TID
    <DataMember(IsRequired:=False, Order:=2)> Public SerializedTID As String

    'Event Source Info and Classifier
    <DataMember(IsRequired:=True, Order:=3)> Public StationName As String 'Station that generated this info
    <DataMember(IsRequired:=False, Order:=4)> Public Antenna As Integer 'Optional Antenna#

    'Optional RFID Specific Info
    <DataMember(IsRequired:=True, Order:=5)> Public ObsType As ObservationType
    <DataMember(IsRequired:=False, Order:=6)> Public ErrorCode As Integer


    <DataMember(IsRequired:=False, Order:=7)> Public Code1 As String


    <DataMember(IsRequired:=False, Order:=8)> Public PalletId As ULong
    <DataMember(IsRequired:=False, Order:=9)> Public Type As String
    <DataMember(IsRequired:=False, Order:=10)> Public Status As String


    <DataMember(IsRequired:=False, Order:=11)> Public Portal As Integer 'Portal X if 0 then normal seen by a reader




    Public Sub New()
    End Sub

    Public Sub New(ByVal Timestamp As Date, ByVal EPCData As String, ByVal TagTID As String, ByVal StnName As String, ByVal Antenna As Integer,
                   ByVal ObsType As ObservationType, ByVal ErrorCode As Integer, ByVal Code1 As String,
                   ByVal PalletId As ULong, ByVal Type As String, ByVal Status As String, ByVal Portal As Integer)
        Me.ObservationTime = Timestamp

        ' Assigned through the property so the hex is parsed into TagId at construction.
        Me.EPCData = EPCData
        Me.SerializedTID = TagTID    'Serialized Tag Identification information
        Me.StationName = StnName

        Me.Antenna = Antenna
        Me.ObsType = ObsType
        Me.ErrorCode = ErrorCode
        Me.Code1 = Code1

        Me.PalletId = PalletId
        Me.Type = Type
        Me.Status = Status

        Me.Portal = Portal
    End Sub
    Public Sub New(ByVal Timestamp As Date, ByVal EPCData As EPCEncoding, ByVal Antenna As Integer, ByVal ObsType As ObservationType)
        ' The hex comes from the encoding's full hex string and is parsed again by the EPCData
        ' setter. All other optional text fields are Nothing and all other numeric fields are 0,
        ' which also makes Portal 0.
        Me.New(Timestamp, EPCData.GetHexStringFull, Nothing, Nothing, Antenna, ObsType, 0, Nothing, 0, Nothing, Nothing, 0)
    End Sub

    Public ReadOnly Property ObsTypeAsCode() As String
        Get
            Return ObservationTypeToCode(ObsType)
        End Get
    End Property

    ''' <summary>
    ''' Inverse of ObservationTypeToCode. Any text that matches none of the codes, including
    ''' Nothing, gives Unknown. The pair round-trips every member: for example "VIRep" gives
    ''' Visibility_Duplicate, which maps back to "VIRep", and Unknown gives "Unkno", which comes
    ''' back through Case Else as Unknown.
    ''' </summary>
    Public Sub SetObsType(ByVal value As String)
        Select Case value
            Case "Init"
                ObsType = RFIDTagReadInfo.ObservationType.Initialize
            Case "Visi"
                ObsType = RFIDTagReadInfo.ObservationType.Visibility

            Case "VInew"
                ObsType = RFIDTagReadInfo.ObservationType.Visibility_New
            Case "VIRep"
                ObsType = RFIDTagReadInfo.ObservationType.Visibility_Duplicate
            Case "Pvis"
                ObsType = RFIDTagReadInfo.ObservationType.PortalVisibility

            Case "Back"
                ObsType = RFIDTagReadInfo.ObservationType.Deactivate

            Case "Rtrv"
                ObsType = RFIDTagReadInfo.ObservationType.ItemRetrieved
            Case "Rmvd"
                ObsType = RFIDTagReadInfo.ObservationType.ItemRemoved

            Case "Add"
                ObsType = RFIDTagReadInfo.ObservationType.ItemAdded
            Case "Load"
                ObsType = RFIDTagReadInfo.ObservationType.ItemLoaded
            Case "Unload"
                ObsType = RFIDTagReadInfo.ObservationType.ItemUnloaded

            Case "LdErr"
                ObsType = RFIDTagReadInfo.ObservationType.ItemLoadedError
            Case "UnldE"
                ObsType = RFIDTagReadInfo.ObservationType.ItemUnloadedError
            Case "BkOrd"
                ObsType = RFIDTagReadInfo.ObservationType.ItemBackordered

            Case Else
                ObsType = RFIDTagReadInfo.ObservationType.Unknown
        End Select
    End Sub

    ''' <summary>
    ''' Codes are short text tags of up to six characters. Any value not listed, including integers
    ''' outside the enum, gives "Unkno".
    ''' </summary>
    Public Shared Function ObservationTypeToCode(ByVal ObsType As ObservationType) As String
        Select Case ObsType
            Case ObservationType.Initialize
                Return "Init"
            Case ObservationType.Visibility
                Return "Visi"

            Case ObservationType.Visibility_New
                Return "VInew"
            Case ObservationType.Visibility_Duplicate
                Return "VIRep"

            Case ObservationType.PortalVisibility
                Return "Pvis"

            Case ObservationType.Deactivate
                Return "Back"

            Case ObservationType.ItemRetrieved
                Return "Rtrv"
            Case ObservationType.ItemRemoved
                Return "Rmvd"

            Case ObservationType.ItemAdded
                Return "Add"
            Case ObservationType.ItemLoaded
                Return "Load"
            Case ObservationType.ItemUnloaded
                Return "Unload"

            Case ObservationType.ItemLoadedError
                Return "LdErr"
            Case ObservationType.ItemUnloadedError
                Return "UnldE"
            Case ObservationType.ItemBackordered
                Return "BkOrd"
            Case Else
                Return "Unkno"
        End Select
    End Function

    ''' <summary>
    ''' The explicit numbers pin each member to a fixed integer, so stored or cast values keep their
    ''' meaning if members are reordered.
    ''' </summary>
    Enum ObservationType
        Unknown = 0
        Initialize = 1
        Visibility = 2
        Visibility_New = 3
        Visibility_Duplicate = 4
        PortalVisibility = 5
        Deactivate = 6
        ItemRetrieved = 7
        ItemRemoved = 8
        ItemAdded = 9
        ItemLoaded = 10
        ItemUnloaded = 11
        ItemLoadedError = 12
        ItemUnloadedError = 13
        ItemBackordered = 14
    End Enum

End Class

<DataContract>
<Serializable()>
<CLSCompliant(False)>
<DebuggerDisplay("{ToString(),nq}")>
Public Class RFIDTagReadInfoResponse : Inherits CoreMessage

    ''' <summary>
    ''' Stays Nothing after the parameterless and error constructors. Only the list constructor
    ''' creates it.
    ''' </summary>
    <DataMember(Order:=0)> Public RFIDTagReadInfoList As List(Of RFIDTagReadInfo)


    Public Sub New()
        MyBase.New()
        'Warning: We are exposed to empty elements when using RFIDTagReadInfoList...used when serializing to a different type
    End Sub

    Public Sub New(ByVal ErrCode As ErrorCode, ByVal ErrMsg As String)
        MyBase.New(ErrCode, ErrMsg)
    End Sub

    Public Sub New(ByVal value As List(Of RFIDTagReadInfo))
        MyBase.New()
        ' A new list receives the caller's items, so later adds or removes on the caller's list do
        ' not change this response.
        RFIDTagReadInfoList = New List(Of RFIDTagReadInfo)
        'Avoid list being null
        If RFIDTagReadInfoList IsNot Nothing Then
            RFIDTagReadInfoList.AddRange(value)
        End If
    End Sub

    Public Function NumberOfTagReads() As Integer
        ' A response built without a list reports zero reads instead of failing.
        If (RFIDTagReadInfoList Is Nothing) Then Return 0
        Return RFIDTagReadInfoList.Count
    End Function

    Public Overrides Function ToString() As String
        ' Uses the base message text, which the DebuggerDisplay attribute also shows.
        Return MyBase.ToString
    End Function


End Class
