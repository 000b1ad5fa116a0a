' Stands in for the maker's LLRP message and parameter classes (RenleTro.RFID.EPCglobal.LLRP): the members
' LLRPControl builds and reads; Encode gives a message's command line for the reader stand-in.
Namespace RenleTro.RFID.EPCglobal.LLRP

	Public Enum ParameterType As UInt16
		AntennaID = 1
		PeakRSSI = 6
		C1G2PC = 12
		EPC96 = 13
		AccessSpecID = 16
		Identification = 218
		EPCData = 241
		ROSpecEvent = 249
		AISpecEvent = 254
		AntennaEvent = 255
		ConnectionAttemptEvent = 256
		ConnectionCloseEvent = 257
		CustomParameter = 1023
	End Enum

	Public Enum StatusCode As UInt16
		M_Success = 0
		M_ParameterError = 100
		M_FieldError = 101
		M_UnsupportedMessage = 108
		A_Invalid = 400
		A_OutOfRange = 401
	End Enum

	Public Enum GetReaderConfigRequestedData : Identification = 1 : End Enum
	Public Enum GetReaderCapabilitiesRequestedData : All = 0 : End Enum
	Public Enum IdentificationType : MAC_EUI48 = 0 : EPC = 1 : End Enum
	Public Enum NotificationEventType : ROSpecEvent = 2 : ReportBufferLevelWarning = 3 : ReaderExceptionEvent = 4 : AISpecEvent = 6 : AntennaEvent = 8 : End Enum
	Public Enum ROSpecEventType : Start_Of_ROSpec = 0 : End_Of_ROSpec = 1 : End Enum
	Public Enum AntennaEventType : Antenna_Disconnected = 0 : Antenna_Connected = 1 : End Enum
	Public Enum ConnectionAttemptStatusType : Success = 0 : Failed_A_Client_Initiated_Connection_Already_Exists = 2 : End Enum
	Public Enum ROSpecStartTriggerType : Null = 0 : Immediate = 1 : End Enum
	Public Enum ROSpecStopTriggerType : Null = 0 : End Enum
	Public Enum AISpecStopTriggerType : Null = 0 : End Enum
	Public Enum ROReportTriggerType : Upon_N_Tags_Or_End_Of_ROSpec = 2 : End Enum
	Public Enum ROSpecState : Disabled = 0 : End Enum

	Public Class Parameter
		Public Type As UInt16
		Public SubParameters As New List(Of Parameter)
		''' <summary>
		''' Subclasses whose constructor passes no type keep Type 0. In LLRP, every parameter
		''' carries its own nonzero type number.
		''' </summary>
		Public Sub New(Optional Type As UInt16 = 0)
			Me.Type = Type
		End Sub
		''' <summary>
		''' The base Encode writes only the subparameters' texts, so a parameter's own fields reach
		''' the text only where a subclass overrides Encode. LLRP itself encodes every field of a
		''' parameter in binary.
		''' </summary>
		Friend Overridable Function Encode() As String
			Return Join(SubParameters)
		End Function
		Friend Shared Function Join(Params As IEnumerable(Of Parameter)) As String
			Return String.Join(" ", Params.Select(Function(p) p.Encode()).Where(Function(s) s <> ""))
		End Function
	End Class

	Public Class Message
		Public MessageID As UInt32
		Public LLRPStatus As LLRPStatus
		Public SubParameters As New List(Of Parameter)
		Friend Overridable Function Encode() As String
			Return (Me.GetType().Name & " " & Parameter.Join(SubParameters)).Trim()
		End Function
	End Class

	Public Class LLRPStatus
		Public StatusCode As StatusCode
		Public ErrorDescription As String
		Public Overrides Function ToString() As String
			Return StatusCode.ToString() & " " & ErrorDescription
		End Function
	End Class

	Public Class ERROR_MESSAGE : Inherits Message
	End Class
	Public Class SET_READER_CONFIG_RESPONSE : Inherits Message
	End Class
	Public Class SET_READER_CONFIG : Inherits Message
		Public ResetToFactoryDefault As Boolean
		Public Sub New(MessageID As UInt32, ResetToFactoryDefault As Boolean)
			Me.MessageID = MessageID
			Me.ResetToFactoryDefault = ResetToFactoryDefault
		End Sub
	End Class

	Public Class RO_ACCESS_REPORT : Inherits Message
		''' <summary>
		''' TagReportData is kept apart from SubParameters, so Encode leaves the tag reports out.
		''' </summary>
		Public TagReportData As New List(Of TagReportData)
	End Class
	Public Class TagReportData : Inherits Parameter
	End Class
	Public Class AntennaID : Inherits Parameter
		Public AntennaID As UInt16
		Public Sub New()
			MyBase.New(ParameterType.AntennaID)
		End Sub
	End Class
	Public Class PeakRSSI : Inherits Parameter
		Public PeakRSSI As SByte
		Public Sub New()
			MyBase.New(ParameterType.PeakRSSI)
		End Sub
	End Class
	Public Class C1G2PC : Inherits Parameter
		Public PCBits As UInt16
		Public Sub New()
			MyBase.New(ParameterType.C1G2PC)
		End Sub
	End Class
	Public Class EPC96 : Inherits Parameter
		Public EPCAsWords As UInt16()
		Public Sub New()
			MyBase.New(ParameterType.EPC96)
		End Sub
	End Class
	Public Class EPCData : Inherits Parameter
		Public EPCAsWords As UInt16()
		Public Sub New()
			MyBase.New(ParameterType.EPCData)
		End Sub
	End Class
	Public Class AccessSpecID : Inherits Parameter
		Public AccessSpecID As UInt32
		Public Sub New()
			MyBase.New(ParameterType.AccessSpecID)
		End Sub
	End Class
	Public Class CustomParameter : Inherits Parameter
		Public ParameterSubtype As UInt32
		Public Sub New(Optional ParameterSubtype As UInt32 = 0)
			MyBase.New(ParameterType.CustomParameter)
			Me.ParameterSubtype = ParameterSubtype
		End Sub
	End Class

	Public Class Identification : Inherits Parameter
		Public IDType As IdentificationType
		Public ReaderID As List(Of Byte)
		Public Sub New()
			MyBase.New(ParameterType.Identification)
		End Sub
	End Class
	Public Class GeneralDeviceCapabilities : Inherits Parameter
		Public DeviceManufacturerName As UInt32
		Public ModelName As UInt32
		Public ReaderFirmwareVersion As String
		Public MaxNumberOfAntennaSupported As UInt16
		Public Sub New()
			MyBase.New(137)
		End Sub
	End Class
	Public Class ReceiveSensitivityTableEntry : Inherits Parameter
		Public Index As UInt16
		Public ReceiveSensitivityValue As Int16 ' dBm
		Public Sub New()
			MyBase.New(139)
		End Sub
	End Class
	Public Class RegulatoryCapabilities : Inherits Parameter
		Public Sub New()
			MyBase.New(143)
		End Sub
	End Class
	Public Class UHFBandCapabilities : Inherits Parameter
		Public Sub New()
			MyBase.New(144)
		End Sub
	End Class
	Public Class TransmitPowerLevelTableEntry : Inherits Parameter
		Public Index As UInt16
		Public TransmitPowerValue As Int16 ' hundredths of a dBm
		Public Sub New()
			MyBase.New(145)
		End Sub
	End Class

	Public Class ReaderEventNotificationData : Inherits Parameter
	End Class
	Public Class ROSpecEvent : Inherits Parameter
		Public EventType As ROSpecEventType
		Public ROSpecID As UInt32
		Public PreemptingROSpecID As UInt32
		Public Sub New()
			MyBase.New(ParameterType.ROSpecEvent)
		End Sub
	End Class
	Public Class AntennaEvent : Inherits Parameter
		Public EventType As AntennaEventType
		Public AntennaID As UInt16
		Public Sub New()
			MyBase.New(ParameterType.AntennaEvent)
		End Sub
	End Class
	Public Class ConnectionAttemptEvent : Inherits Parameter
		Public Status As ConnectionAttemptStatusType
		Public Sub New()
			MyBase.New(ParameterType.ConnectionAttemptEvent)
		End Sub
	End Class
	Public Class ConnectionCloseEvent : Inherits Parameter
		Public Sub New()
			MyBase.New(ParameterType.ConnectionCloseEvent)
		End Sub
	End Class

	Public Class ReaderEventNotificationSpec : Inherits Parameter
		Public EventNotificationState As New List(Of EventNotificationState)
		Friend Overrides Function Encode() As String
			' Each state is written as EventType:1 or EventType:0, for example
			' "events=ROSpecEvent:1,AntennaEvent:0".
			Return "events=" & String.Join(",", EventNotificationState.Select(Function(s) s.EventType.ToString() & ":" & If(s.NotificationState, 1, 0)))
		End Function
	End Class
	Public Class EventNotificationState : Inherits Parameter
		Public EventType As NotificationEventType
		Public NotificationState As Boolean
		Public Sub New(EventType As NotificationEventType, NotificationState As Boolean)
			Me.EventType = EventType
			Me.NotificationState = NotificationState
		End Sub
	End Class

	Public Class AntennaConfiguration : Inherits Parameter
		Public AntennaID As UInt16
		Public RFReceiver As New List(Of RFReceiver)
		Public RFTransmitter As New List(Of RFTransmitter)
		Public AirProtocolInventoryCommandSettings As New List(Of Parameter)
		Public Sub New(AntennaID As UInt16)
			Me.AntennaID = AntennaID
		End Sub
		Friend Overrides Function Encode() As String
			' Only the first transmitter's power and the first receiver's sensitivity are written,
			' and HopTableID and ChannelIndex are dropped. Antenna 1 with power 81, sensitivity 1
			' and no settings gives "ant=1:81:1 " with a trailing space. An empty list gives 0
			' through FirstOrDefault.
			Return String.Format("ant={0}:{1}:{2} {3}", AntennaID, RFTransmitter.Select(Function(t) t.TransmitPower).FirstOrDefault(),
				RFReceiver.Select(Function(r) r.ReceiverSensitivity).FirstOrDefault(), Join(AirProtocolInventoryCommandSettings))
		End Function
	End Class
	Public Class RFReceiver : Inherits Parameter
		Public ReceiverSensitivity As UInt16
		Public Sub New(ReceiverSensitivity As UInt16)
			Me.ReceiverSensitivity = ReceiverSensitivity
		End Sub
	End Class
	Public Class RFTransmitter : Inherits Parameter
		Public HopTableID As UInt16
		Public ChannelIndex As UInt16
		Public TransmitPower As UInt16
		Public Sub New(HopTableID As UInt16, ChannelIndex As UInt16, TransmitPower As UInt16)
			Me.HopTableID = HopTableID
			Me.ChannelIndex = ChannelIndex
			Me.TransmitPower = TransmitPower
		End Sub
	End Class
	Public Class C1G2InventoryCommand : Inherits Parameter
		Public TagInventoryStateAware As Boolean
		Public Sub New(TagInventoryStateAware As Boolean)
			Me.TagInventoryStateAware = TagInventoryStateAware
		End Sub
	End Class
	Public Class C1G2RFControl : Inherits Parameter
		Public ModeIndex As UInt16
		Public Tari As UInt16
		Public Sub New(ModeIndex As UInt16, Tari As UInt16)
			Me.ModeIndex = ModeIndex
			Me.Tari = Tari
		End Sub
		Friend Overrides Function Encode() As String
			' Only the mode index is written. Tari is dropped.
			Return "mode=" & ModeIndex
		End Function
	End Class
	Public Class C1G2SingulationControl : Inherits Parameter
		Public Session As Byte
		Public TagPopulation As UInt16
		Public TagTransitTime As UInt32
		Public Sub New(Session As Byte, TagPopulation As UInt16, TagTransitTime As UInt32)
			Me.Session = Session
			Me.TagPopulation = TagPopulation
			Me.TagTransitTime = TagTransitTime
		End Sub
		Friend Overrides Function Encode() As String
			' Only Session is written. TagPopulation and TagTransitTime are dropped.
			Return "session=" & Session
		End Function
	End Class
	Public Class GPOWriteData : Inherits Parameter
		Public GPOPortNumber As UInt16
		Public GPOData As Boolean
		Public Sub New(GPOPortNumber As UInt16, GPOData As Boolean)
			Me.GPOPortNumber = GPOPortNumber
			Me.GPOData = GPOData
		End Sub
	End Class

	Public Class ROSpec : Inherits Parameter
		Public ROSpecID As UInt32
		Public Priority As Byte
		Public CurrentState As ROSpecState
		Public Sub New(ROSpecID As UInt32, Priority As Byte, CurrentState As ROSpecState)
			Me.ROSpecID = ROSpecID
			Me.Priority = Priority
			Me.CurrentState = CurrentState
		End Sub
		Friend Overrides Function Encode() As String
			' In LLRP, a ROSpec is a parameter carried inside an ADD_ROSPEC message. Here the
			' parameter writes the command word itself, then its ID, its state name (such as
			' Disabled) and its subparameters. Priority is not written.
			Return String.Format("ADD_ROSPEC {0} {1} {2}", ROSpecID, CurrentState, Join(SubParameters))
		End Function
	End Class
	Public Class ROBoundarySpec : Inherits Parameter
		Public ROSpecStartTrigger As ROSpecStartTrigger
		Public ROSpecStopTrigger As ROSpecStopTrigger
	End Class
	Public Class ROSpecStartTrigger : Inherits Parameter
		Public TriggerType As ROSpecStartTriggerType
		Public Sub New(TriggerType As ROSpecStartTriggerType)
			Me.TriggerType = TriggerType
		End Sub
	End Class
	Public Class ROSpecStopTrigger : Inherits Parameter
		Public TriggerType As ROSpecStopTriggerType
		Public DurationTriggerValue As UInt32
		Public Sub New(TriggerType As ROSpecStopTriggerType, DurationTriggerValue As UInt32)
			Me.TriggerType = TriggerType
			Me.DurationTriggerValue = DurationTriggerValue
		End Sub
	End Class
	Public Class AISpecStopTrigger : Inherits Parameter
		Public TriggerType As AISpecStopTriggerType
		Public DurationTrigger As UInt32
		Public Sub New(TriggerType As AISpecStopTriggerType, DurationTrigger As UInt32)
			Me.TriggerType = TriggerType
			Me.DurationTrigger = DurationTrigger
		End Sub
	End Class
	Public Class AISpec : Inherits Parameter
		Public AntennaIDs As New List(Of UInt16)
		Friend Overrides Function Encode() As String
			Return "antennas=" & String.Join(",", AntennaIDs) & " " & Join(SubParameters)
		End Function
	End Class
	Public Class InventoryParameterSpec : Inherits Parameter
		Public InventoryParameterSpecID As UInt16
		Public ProtocolID As Byte
		Public Sub New(InventoryParameterSpecID As UInt16, ProtocolID As Byte)
			Me.InventoryParameterSpecID = InventoryParameterSpecID
			Me.ProtocolID = ProtocolID
		End Sub
	End Class
	Public Class ROReportSpec : Inherits Parameter
		Public ROReportTrigger As ROReportTriggerType
		Public N As UInt16
		Public Sub New(ROReportTrigger As ROReportTriggerType, N As UInt16)
			Me.ROReportTrigger = ROReportTrigger
			Me.N = N
		End Sub
	End Class
	Public Class TagReportContentSelector : Inherits Parameter
		Public EnableROSpecID, EnableSpecIndex, EnableInventoryParameterSpecID, EnableAntennaID, EnableChannelIndex,
			EnablePeakRSSI, EnableFirstSeenTimestamp, EnableLastSeenTimestamp, EnableTagSeenCount, EnableAccessSpecID As Boolean
	End Class
	Public Class C1G2EPCMemorySelector : Inherits Parameter
		Public EnableCRC As Boolean
		Public EnablePCBits As Boolean
		Public Sub New(EnableCRC As Boolean, EnablePCBits As Boolean)
			Me.EnableCRC = EnableCRC
			Me.EnablePCBits = EnablePCBits
		End Sub
	End Class

End Namespace
