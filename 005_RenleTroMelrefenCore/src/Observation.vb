' Holds one RFID tag read or item event as a data-contract record that can also go through XML
' serialization. The tag is kept in two linked forms: raw EPC hex text in mEPCData and a parsed
' EPCEncoding in mTagId. Setting either one through EPCData or TagId updates or clears the other,
' and TagAsString reads whichever form is usable. Observation and tag types convert to and from
' fixed name strings through shared functions and matching setters, so a name written by one can
' be read back by the other.
Imports System.Xml.Serialization
Imports RenleTro.RFID.EPCglobal.TDS
Imports System.Runtime.Serialization
Imports DrabeVia.Melrefen

<DataContract()>
<Serializable()>
Public Class Observation
    <DataMember(IsRequired:=True, Order:=0)>
    Public RecordId As Long

    <DataMember(IsRequired:=True, Order:=1)>
    Public ObservationTime As Date

    <DataMember(IsRequired:=False, Order:=3)>
    Public SerializedTID As String

    <DataMember(IsRequired:=False, Order:=4)>
    Public Antenna As Integer

    <DataMember(IsRequired:=False, Order:=5)>
    Public RSSI As Integer

    <DataMember(IsRequired:=True, Order:=6)>
    Public StationName As String

    <DataMember(IsRequired:=False, Order:=7)>
    Public Portal As String

    <DataMember(IsRequired:=True, Order:=8)>
    Public ObsType As ObservationType

    <DataMember(IsRequired:=False, Order:=9)>
    Public UserId As String

    <DataMember(IsRequired:=True, Order:=10)>
    Public TagFilterValue As Short

    <DataMember(IsRequired:=True, Order:=11)>
    Public TagType As Integer

    <DataMember(IsRequired:=False, Order:=12)>
    Public ErrorCode As Integer

    <DataMember(IsRequired:=False, Order:=13)>
    Public Code1 As String

    <DataMember(IsRequired:=True, Order:=14)>
    Public FieldValue As String

    <DataMember(IsRequired:=False, Order:=15)>
    Public Notes As String


    ' Tag stored as hex string for formal serialization
    Protected mEPCData As String

    ' Tag as a CabineTRAK object (not serialized as is)
    ' serialized in parts
    Protected mTagId As EPCEncoding

    ' date-time to return when an invalid date-time detected
    Protected mDfltDate As Date = New Date(1901, 1, 1)

    ''' <summary>
    ''' Order 2 puts the tag text between ObservationTime (1) and SerializedTID (3) in the contract
    ''' order, so a deserialized record rebuilds the parsed tag through this setter.
    ''' </summary>
    <DataMember(IsRequired:=True, Order:=2)>
    Public Property EPCData() As String
        Get
            Return mEPCData
        End Get
        Set(value As String)
            ' Null or empty input clears both forms, so TagAsString then returns Nothing.
            If Not String.IsNullOrEmpty(value) Then
                ' Clearing TagId first means a failed parse leaves no stale tag from an earlier
                ' value.
                Me.TagId = Nothing
                EPCEncodingFactory.TryParse(value, Me.TagId)
                ' mEPCData is assigned last so it holds the caller's exact text, even if parsing
                ' produced a tag through the TagId setter, which rewrites mEPCData from the tag.
                mEPCData = value
            Else
                mEPCData = Nothing
                mTagId = Nothing
            End If
        End Set
    End Property


    ' tag id stored in hexformat
    <XmlIgnore()>
    Public Property TagId() As EPCEncoding
        Get
            Return mTagId
        End Get
        Set(value As EPCEncoding)
            ' Each non-null tag regenerates mEPCData from GetHexStringFull, so the hex text always
            ' matches the parsed tag set here.
            If value IsNot Nothing Then
                mTagId = value
                mEPCData = mTagId.GetHexStringFull
            Else
                mTagId = Nothing
                mEPCData = Nothing
            End If
        End Set
    End Property

    <XmlElement("TagId")>
    Protected Property XmlTagId() As String
        Get
            ' Under the "TagId" XML element the tag travels as its ToString text, and the setter
            ' parses that text back into mTagId.
            Return mTagId.ToString
        End Get
        Set(value As String)
            ' Reset before parsing so unparseable text leaves mTagId empty rather than holding the
            ' previous tag.
            mTagId = Nothing
            ' assign value 
            EPCEncodingFactory.TryParse(value, mTagId)
        End Set
    End Property

    Public ReadOnly Property TagAsString() As String
        Get
            ' The tag URI is preferred when the hex text parsed; otherwise the raw hex text, or
            ' Nothing, is returned.
            If mTagId IsNot Nothing Then
                Return mTagId.GetTagUriString
            Else
                Return mEPCData
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unknown is 0 and the rest number upward from 1 in the order listed, so a new Observation
    ''' starts as Unknown.
    ''' </summary>
    Enum ObservationType
        Unknown = 0
        Initialize
        Visibility
        PortalVisibility
        Deactivate
        ItemRetrieved
        ItemMoved
        ItemAdded
        ItemLoad
        ItemLoaded
        ItemUnloaded
        ItemLoadedError
        ItemUnloadedError
    End Enum

    ''' <summary>
    ''' Returns the same text as each member's name; any value outside the enum, including Unknown,
    ''' gives "Unknown".
    ''' </summary>
    Public Shared Function ObservationTypeToString(ByVal ObsType As ObservationType) As String
        Select Case ObsType
            Case ObservationType.ItemAdded
                Return "ItemAdded"
            Case ObservationType.ItemLoad
                Return "ItemLoad"
            Case ObservationType.ItemLoaded
                Return "ItemLoaded"
            Case ObservationType.ItemUnloaded
                Return "ItemUnloaded"
            Case ObservationType.ItemLoadedError
                Return "ItemLoadedError"
            Case ObservationType.ItemUnloadedError
                Return "ItemUnloadedError"
            Case ObservationType.Initialize
                Return "Initialize"
            Case ObservationType.Visibility
                Return "Visibility"
            Case ObservationType.PortalVisibility
                Return "PortalVisibility"
            Case ObservationType.Deactivate
                Return "Deactivate"
            Case ObservationType.ItemRetrieved
                Return "ItemRetrieved"
            Case ObservationType.ItemMoved
                Return "ItemMoved"
            Case Else
                Return "Unknown"
        End Select
    End Function

    Public ReadOnly Property ObsTypeAsString() As String
        Get
            Dim s As String = ObservationTypeToString(Me.ObsType)

            ' ObservationTypeToString always returns a name, so this branch only passes that name
            ' through.
            If s IsNot Nothing Then
                Return s
            Else
                Return "Unknown"
            End If

        End Get
    End Property


    ''' <summary>
    ''' Inverse of ObservationTypeToString, e.g. "ItemMoved" sets ItemMoved; any unlisted text,
    ''' including Nothing, sets Unknown.
    ''' </summary>
    Public Sub SetObsType(ByVal value As String)
        Select Case value
            Case "Initialize"
                ObsType = ObservationType.Initialize
            Case "Visibility"
                ObsType = ObservationType.Visibility
            Case "PortalVisibility"
                ObsType = ObservationType.PortalVisibility
            Case "Deactivate"
                ObsType = ObservationType.Deactivate
            Case "ItemRetrieved"
                ObsType = ObservationType.ItemRetrieved
            Case "ItemMoved"
                ObsType = ObservationType.ItemMoved
            Case "ItemAdded"
                ObsType = ObservationType.ItemAdded
            Case "ItemLoad"
                ObsType = ObservationType.ItemLoad
            Case "ItemLoaded"
                ObsType = ObservationType.ItemLoaded
            Case "ItemUnloaded"
                ObsType = ObservationType.ItemUnloaded
            Case "ItemLoadedError"
                ObsType = ObservationType.ItemLoadedError
            Case "ItemUnloadedError"
                ObsType = ObservationType.ItemUnloadedError
            Case Else
                ObsType = ObservationType.Unknown
        End Select
    End Sub

    ''' <summary>
    ''' make a copy
    ''' </summary>
    Public Function Clone() As Observation

        ' Copies fields directly rather than through the properties, so the tag is not parsed
        ' again and both tag forms stay exactly as they are.
        Clone = New Observation
        With Clone
            .ObservationTime = Me.ObservationTime
            .mEPCData = Me.mEPCData
            .SerializedTID = Me.SerializedTID
            .Antenna = Me.Antenna
            .RSSI = Me.RSSI
            .StationName = Me.StationName
            .Portal = Me.Portal
            .ObsType = Me.ObsType
            .UserId = Me.UserId
            .TagFilterValue = Me.TagFilterValue
            .ErrorCode = Me.ErrorCode
            .Code1 = Me.Code1
            .Notes = Me.Notes
            .FieldValue = Me.FieldValue
            .TagType = Me.TagType
            .mTagId = Me.mTagId
        End With
    End Function

    ''' <summary>
    ''' Maps tag-type codes 1, 2, 4 and 5 to names; every other code returns "Invalid".
    ''' </summary>
    Public Shared Function TagTypeToString(ByVal TagType As TagStructure.CabinetTrk128.Tag_Type)
        Select Case TagType
            Case 1
                Return "LowLevel"
            Case 2
                Return "DataTag"
            Case 5
                Return "TagAndTraceNonID"
            Case 4
                Return "TagAndTraceID"
            Case TagStructure.CabinetTrk128.Tag_Type.InvalidTagType
                Return "Invalid"
            Case Else
                Return "Invalid"
        End Select

    End Function

    ''' <summary>
    ''' Inverse of TagTypeToString, e.g. "DataTag" stores 2 and TagTypeToString(2) gives "DataTag"
    ''' back; other text stores InvalidTagType.
    ''' </summary>
    Public Sub SetTagType(ByVal value As String)
        Select Case value
            Case "LowLevel"
                TagType = 1
            Case "DataTag"
                TagType = 2
            Case "TagAndTraceNonID"
                TagType = 5
            Case "TagAndTraceID"
                TagType = 4
            Case Else
                TagType = TagStructure.CabinetTrk128.Tag_Type.InvalidTagType
        End Select
    End Sub

    ''' <summary>
    ''' Joins eleven values with commas, the first four with a following space. ObsType is written
    ''' by its enum name, and both the tag URI (or hex) and the raw hex text appear.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("{0}, {1}, {2}, {3},{4},{5},{6},{7},{8},{9},{10}",
                             ObservationTime, TagAsString, SerializedTID, StationName, Portal, Antenna.ToString, RSSI.ToString, ObsType.ToString, ErrorCode.ToString, Code1, mEPCData)
    End Function

End Class
